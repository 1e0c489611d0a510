' Runs this sales-slip form's stock checks and its background work. ZaikoCheck checks the stock of
' a body line once per warehouse, item and lot. The DoWork handlers call the slip insert, update
' or delete routines, or start an external program and wait on it, off the UI thread. Workers
' report through the shared m_BgKousin and m_BgKick_WithWait structures rather than e.Result
' (except the wait tasks), so those fields are read only once the completion handlers run. Both
' completion paths end in SubAfterKousinBtn, which picks the next screen mode, restores focus and
' shows the collected errors. Exceptions caught in the completion and kick handlers are appended
' to m_BgKick_WithWait.ErrMsg, separated by blank lines.
Imports FarPoint.Win.Spread
Imports System.ComponentModel
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001



    ''' <summary>
    ''' 倉庫+商品の重複チェック
    ''' </summary>
    ''' <param name="PI_Bd">品目データ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:OK 負数:エラー 正数:警告</returns>
    ''' <remarks></remarks>
    Private Function ZaikoCheck(ByRef PI_Bd As CLS_D11_Uri.gtypUriBd, ByRef PO_ErrMsg As String) As Integer
        '戻り値 :      0:正常
        '         ( -255  )   :異常(キャッチした例外エラー)

        Dim udtZaik As typGenZaiko    '現在庫(現在庫除く)
        Dim udtRuikeiSum As FK11.gtypFK11RuikeiSum

        Dim strZaikoCount As String
        ' Starts at -255 so every early Return after a failed lookup reports an error; only a
        ' repeat key and the clean end set 0, and the warnings set 100, 200 or 300.
        Dim returnVal As Integer = -255
        Dim i As Integer
        Dim intCheckWK As Integer
        Dim ERR_STS As Integer

        Try
            PO_ErrMsg = ""

            ' m_ZaikoChecked holds the keys already checked; the scan starts at index 1, so slot 0
            ' is never compared. A match returns 0, so each warehouse/item (plus lot when KIKAKU
            ' is set) is checked at most once.
            For i = 1 To m_ZaikoChecked.Length - 1

                ' Without KIKAKU only warehouse and item must match; with it, the stored KANRI_NO
                ' must also equal KIKAKU.
                If PI_Bd.KIKAKU = "" Then
                    If m_ZaikoChecked(i).SOUKO_CD = PI_Bd.SOUKO_CD _
                        AndAlso m_ZaikoChecked(i).HIN_CD = PI_Bd.HIN_CD Then
                        returnVal = 0
                        Exit Function
                    End If
                Else
                    If m_ZaikoChecked(i).SOUKO_CD = PI_Bd.SOUKO_CD _
                        AndAlso m_ZaikoChecked(i).HIN_CD = PI_Bd.HIN_CD _
                        AndAlso m_ZaikoChecked(i).KANRI_NO = PI_Bd.KIKAKU Then
                        returnVal = 0
                        Exit Function
                    End If
                End If
            Next

            '同一ロットなし
            intCheckWK = m_ZaikoChecked.Length
            ' The key is appended before the stock check, so a line that gets a warning or error
            ' here still counts as checked on later calls.
            ReDim Preserve m_ZaikoChecked(intCheckWK)
            With m_ZaikoChecked(intCheckWK)
                '倉庫CD
                .SOUKO_CD = PI_Bd.SOUKO_CD
                '倉庫略称
                .SOUKO_RM = PI_Bd.SOUKO_RM
                '品CD
                .HIN_CD = PI_Bd.HIN_CD
                '管理NO
                .KANRI_NO = PI_Bd.KIKAKU
            End With

            If PI_Bd.KIKAKU = "" Then
                '企画が無い場合

                ERR_STS = CalcGenZaiko(PI_Bd.SOUKO_CD, PI_Bd.HIN_CD, m_KjnDate.ZaikoKjnYmd, udtZaik, PO_ErrMsg)
                ' -255 from CalcGenZaiko returns -255 with its message; any other nonzero status
                ' skips the warnings and ends with 0.
                If ERR_STS <> -255 Then
                    If ERR_STS = 0 Then

                        ' The formatted actual stock figure is embedded in both warning messages.
                        strZaikoCount = Format(udtZaik.JituSur, FK01.gstrFmtSurSyosuDisp)
                        ' The minimum is tested first: SaiteiZai 10 with JituSur 8 gives 100. The
                        ' maximum test runs only if that passes and is skipped when SaidaiZai is
                        ' 0; SaidaiZai 50 with JituSur 60 gives 200.
                        If CDec(udtZaik.SaiteiZai) > CDec(udtZaik.JituSur) Then
                            '警告終了
                            returnVal = 100
                            PO_ErrMsg = "倉庫＝ " & PI_Bd.SOUKO_RM & " 、" & _
                                "商品コード＝ " & PI_Bd.HIN_CD & " の商品の" & _
                                "最新実在庫数量が、" & vbCrLf & "最低在庫を割り込んでいます。" & vbCrLf & _
                                "（最新実在庫数量＝ " & strZaikoCount & " ）"
                            Return returnVal
                        ElseIf CDec(udtZaik.SaidaiZai) <> 0 _
                            AndAlso CDec(udtZaik.JituSur) > CDec(udtZaik.SaidaiZai) Then
                            '警告終了
                            returnVal = 200
                            PO_ErrMsg = "倉庫＝ " & PI_Bd.SOUKO_RM & " 、" & _
                                "商品コード＝ " & PI_Bd.HIN_CD & " の商品の" & _
                                "最新実在庫数量が、" & vbCrLf & "最大在庫を超過しています。" & vbCrLf & _
                                "（最新実在庫数量＝ " & strZaikoCount & " ）"
                            Return returnVal
                        End If
                    End If
                Else
                    Return returnVal
                End If
            Else
                udtRuikeiSum.Initialize()
                ' Lot-tracked stock comes from cumulative totals as of the stock reference date,
                ' with the current DATA_NO passed along; any negative status returns -255.
                ERR_STS = FK11.GetRuikeiSum(PI_Bd.SOUKO_CD, PI_Bd.HIN_CD, PI_Bd.KIKAKU, m_KjnDate.ZaikoKjnYmd, udtRuikeiSum, PO_ErrMsg, "5", m_UriNew.DATA_NO, True, False)
                If ERR_STS < 0 Then Return returnVal

                ' Subtracts this line's quantity: a total of 5 with SUR 7 leaves -2, which returns
                ' 300 with a would-go-negative message.
                udtRuikeiSum.SUR -= PI_Bd.SUR

                If udtRuikeiSum.SUR < 0 Then
                    returnVal = 300
                    PO_ErrMsg = "倉庫＝ " & PI_Bd.SOUKO_RM & " 、" & _
                        "商品コード＝ " & PI_Bd.HIN_CD & " 、" & _
                        FK01.gstrKIKAKU_TITLE & "＝ " & PI_Bd.KIKAKU & " の" & _
                        "在庫がマイナスになります"
                    Return returnVal
                End If
            End If

            returnVal = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' GetFrame(0) is the current method, so the message ends with this class and method
            ' name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        End Try

        Return returnVal

    End Function
    ''' <summary>
    ''' 更新処理を行うためのクラス(New) 一括税区分のみを変更している場合
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function UpdateUriNewStruct_IkkatuZei(ByRef PO_ErrMsg As String) As Integer
        '戻り値 :      0:正常終了
        '         ( -255  )   :例外エラー

        Dim udtUriBd As CLS_D11_Uri.gtypUriBd
        Dim udtUriBd_OLD As CLS_D11_Uri.gtypUriBd
        Dim blnFoundOld As Boolean = False

        Dim returnVal As Integer = -255
        Dim i As Integer

        Try
            PO_ErrMsg = ""

            ' Copies the header fields from the screen, then rewrites every body line of m_UriNew
            ' so that its tax moves only by the change in lump-sum tax.
            With m_UriNew
                '現場名1
                .GENBA_NM1 = Me.txtGenbaNm1.Text
                '現場名2
                .GENBA_NM2 = Me.txtGenbaNm2.Text
                '入力者
                .INPMAN = FK01.gstrInpMan
                '赤黒・転機区分が「する」で、値が「2:済」の場合
                If FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari _
                    AndAlso m_UriOld.TENSO_FL = FKDef.genmTensoFl.Sumi Then
                    '2:再作成である
                    .TENSO_FL = FKDef.genmTensoFl.Henko
                Else
                    '※基本的には元のまま
                    .TENSO_FL = m_UriOld.TENSO_FL
                End If
                '請求フラグ
                '元から変わることは無いが、ヘッダ更新時は必ず出る項目なので、強制的に0をセットしておく。
                .SEIQ_FL = 0
                'アクションフラグ・更新
                .KousinSiji = CLS_D11_Uri.enmKouSiji.Upd

                'ボディ
                For i = 0 To .Bd.Count - 1
                    ' Both buffers and the flag are reset on each pass, so a line with no match
                    ' cannot reuse the previous line's old data.
                    udtUriBd.Initialize()
                    udtUriBd_OLD.Initialize()
                    blnFoundOld = False

                    udtUriBd = .Bd.Item(i)

                    '読込時のデータSeekを行う
                    For intSeekLoop As Integer = 0 To m_UriOld.Bd.Count - 1
                        ' Old lines are matched by MEI_SEQ, so their position in the two lists
                        ' does not matter; the first match wins.
                        If udtUriBd.MEI_SEQ = m_UriOld.Bd.Item(intSeekLoop).MEI_SEQ Then
                            udtUriBd_OLD = m_UriOld.Bd.Item(intSeekLoop)
                            blnFoundOld = True
                            Exit For
                        End If
                    Next

                    ' Every new line needs a loaded counterpart; one missing line stops with -255,
                    ' and lines already processed stay rewritten in m_UriNew.
                    If blnFoundOld = False Then
                        PO_ErrMsg = "読込時のボディデータの取得に失敗しました。(" & "一括税)"
                        Return returnVal
                    End If

                    '税
                    udtUriBd.ZEI = udtUriBd_OLD.ZEI + (udtUriBd.IKKATUZEI - udtUriBd_OLD.IKKATUZEI)
                    '入力者
                    udtUriBd.INPMAN = FK01.gstrInpMan
                    udtUriBd.CNTER = -1
                    'アクションフラグ・更新
                    udtUriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd

                    ' The line is a structure copy, so it must be written back for the new tax to
                    ' take effect. For example, old ZEI 1000 with old IKKATUZEI 300 and new
                    ' IKKATUZEI 500 gives 1200.
                    .Bd.Item(i) = udtUriBd
                Next
            End With

            returnVal = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        End Try

        Return returnVal

    End Function

    ''' <summary>
    ''' バックグラウンド処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgwKousin_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwKousin.DoWork

        Dim intRtn As Integer

        ' Runs on the worker thread. Each case calls one m_clsUri routine and maps its status the
        ' same way: -150 or -100 to Warikomi, 0 to Ok, anything else to Err, with the message left
        ' in m_BgKousin.ErrMsg.
        Select Case m_BgKousin.TaskType

            Case bgKousinType.DataInsert    '新規
                '売上伝票で、新規の場合 CalcAmari関数は実行しない
                intRtn = m_clsUri.InsertOneDenpyo(m_UriNew, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, m_BgKousin.SaiWrnMsg, True, True, 0D, True)
                If intRtn = -150 OrElse intRtn = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                    Exit Sub
                ElseIf intRtn = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                    ' Only a successful insert sets DenNoMsg, and only when setting item 1 is on;
                    ' the completion handler shows it if it is not empty.
                    If g_Settei.Kinou_ItemValue(1) = True Then
                        m_BgKousin.DenNoMsg = "売上伝票No[" & m_UriNew.DEN_NO & "]で登録しました。"
                    Else
                        m_BgKousin.DenNoMsg = ""
                    End If
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                    Exit Sub
                End If

            Case bgKousinType.DataUpdate    '更新
                intRtn = m_clsUri.UpdateOneDenpyo(m_UriNew, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, True, True, False, True)
                If intRtn = -150 OrElse intRtn = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                    Exit Sub
                ElseIf intRtn = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                    Exit Sub
                End If

            Case bgKousinType.DataUpdate_IkkatuZei    '更新
                intRtn = m_clsUri.UpdateOneDenpyo_IkkatuZei(m_UriNew, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, True)
                If intRtn = -150 OrElse intRtn = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                    Exit Sub
                ElseIf intRtn = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                    Exit Sub
                End If

            Case bgKousinType.DataDelete    '削除
                ' Lump-sum slips are deleted together with the slips in m_DeleteUriDenLst; both
                ' delete paths work from m_UriOld, the slip as loaded.
                If m_blnIkkatuDenpyo Then
                    intRtn = m_clsUri.DeleteOneDenpyo_IkkatuRental(m_UriOld, m_DeleteUriDenLst, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, True, True)
                Else
                    intRtn = m_clsUri.DeleteOneDenpyo(m_UriOld, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, True, True)
                End If
                If intRtn = -150 OrElse intRtn = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                    Exit Sub
                ElseIf intRtn = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                    Exit Sub
                End If

            Case bgKousinType.DataDelete_IkkatuZei    '削除
                intRtn = m_clsUri.DeleteOneDenpyo_IkkatuZei(m_UriOld, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, True)
                If intRtn = -150 OrElse intRtn = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                    Exit Sub
                ElseIf intRtn = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                    Exit Sub
                End If

        End Select
    End Sub

    ''' <summary>
    ''' 処理中にバックグラウンドワーカーからの通知を受けるイベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgwKousin_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgwKousin.ProgressChanged

    End Sub

    ''' <summary>
    ''' 処理が完了した後に発生するイベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgwKousin_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgwKousin.RunWorkerCompleted
        ' Hands off to the form's AfterBgwKousin event, which FRM_D11_001_AfterBgwKousin handles.
        RaiseEvent_AfterBgwKousin()
    End Sub

    ''' <summary>
    ''' Shows the re-warning message even on failure, and stops early unless Result is Ok; otherwise
    ''' it shows the slip-number message and calls Sokuden_Nhn_NoWait when m_bLetSokudenNouhin is
    ''' set. blnReturn is never changed, so the Finally always calls SubAfterKousinBtn, including
    ''' after the early Exit Sub.
    ''' </summary>
    Private Sub FRM_D11_001_AfterBgwKousin(ByRef sender As Object) Handles Me.AfterBgwKousin
        Dim strErrMsg As String = ""
        Dim blnReturn As Boolean = False

        Try
            If m_BgKousin.SaiWrnMsg <> "" Then
                MessageBox.Show(m_BgKousin.SaiWrnMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            If m_BgKousin.Result <> bgKousinResult.Ok Then
                ' A failure without a message gets a generic one, so SubAfterKousinBtn still has
                ' text to show.
                If m_BgKousin.ErrMsg = "" Then
                    m_bLetSokudenNouhin = False
                    m_BgKousin.ErrMsg = "バックグラウンド処理でエラーが発生しました。"
                End If
                Exit Sub
            End If

            '更新完了時に表示するメッセージがあれば、ここで表示
            If m_BgKousin.DenNoMsg <> "" Then
                MessageBox.Show(m_BgKousin.DenNoMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            'めざPING送信
            If m_bLetSokudenNouhin = True Then
                Sokuden_Nhn_NoWait()
            End If

            Exit Sub
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' Exceptions here go into m_BgKick_WithWait.ErrMsg, which SubAfterKousinBtn shows
            ' after the slip error.
            If strErrMsg <> "" Then
                If m_BgKick_WithWait.ErrMsg <> "" Then
                    m_BgKick_WithWait.ErrMsg &= vbCrLf & vbCrLf
                End If
                m_BgKick_WithWait.ErrMsg &= strErrMsg
            End If

            If blnReturn = False Then
                SubAfterKousinBtn()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns 0 once the target program is not reported as running. On status 15 it brings that
    ''' window to the front and asks the user to close it; OK retries the check. Cancel, a failed
    ''' bring-to-front or any other status returns -255.
    ''' </summary>
    Private Function CheckHyojiPG(PI_TargetPgId As String, PI_TargetPgNm As String, PI_SyoriNm As String, ByRef PO_ErrMsg As String) As Integer
        '戻り値:  0:正常
        '         ( -1  ):停止中（中止）
        '         (  7 ) :引数エラー
        '         ( -255 ):例外エラー
        Dim lngHandle As IntPtr
        Dim returnVal As Integer = -255

        Try
            PO_ErrMsg = ""

            ' Loops until the check returns 0 or the user cancels; there is no retry limit.
            Do
                Select Case FK01.FK01_FncCheckHyojiPG(PI_TargetPgId, lngHandle, PO_ErrMsg)
                    Case 0
                        returnVal = 0
                        Exit Do
                    Case 15 '既に立ち上がっている場合
                        '対象画面を表示
                        If FK01.FK01_FncToTopGamen(lngHandle, PO_ErrMsg) < 0 Then
                            Return returnVal
                        End If

                        If MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" & _
                                         PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf & _
                                         PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください", _
                                         C_GAMEN_NAME, _
                                         MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) <> Windows.Forms.DialogResult.Cancel Then
                            Continue Do
                        End If
                        Return returnVal

                    Case Else
                        Return returnVal
                End Select
            Loop

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        End Try

        Return returnVal
    End Function

    ''' <summary>
    ''' Looks up a registered window handle for PI_PgId, this terminal and this company in
    ''' C14_ACTIVE_PG. Returns 0 when ExecuteAdapter succeeds, 15 when it reports Inv, and -255 for
    ''' a blank ID or any other status.
    ''' </summary>
    Private Function ReadPgHandle(PI_PgId As String, ByRef PO_ErrMsg As String) As Integer
        '戻り値 :      0:正常
        '         ( 15  )   :処理対象１件なし
        '         ( 99  )   :引数エラー
        '         (-255 :例外エラー

        Dim enmDBErr As Com01Def.Com01Err
        Dim strSQL As String
        Dim objDs As DataSet = Nothing
        Dim returnVal As Integer = -255

        Try
            PO_ErrMsg = ""

            PI_PgId = Trim(PI_PgId)
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Return returnVal
            End If

            strSQL = ""
            strSQL &= "SELECT HWND "
            strSQL &= "FROM C14_ACTIVE_PG "
            strSQL &= "WHERE "

            ' Only rows with a nonzero HWND count; the 0 is joined in as text.
            strSQL &= " HWND <> " & 0 & " AND "
            ' Single quotes are doubled in each value so it stays inside its SQL string literal.
            strSQL &= " PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL &= " TANID = '" & Replace(FK01.gstrTanmatu, "'", "''") & "' AND "
            strSQL &= " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            objDs = New DataSet()
            enmDBErr = FK01.gcnnMain.ExecuteAdapter(strSQL, objDs, "")
            '戻り値の設定
            Select Case enmDBErr
                ' Case Nothing matches the enum's zero value, taken as success; only the status is
                ' used, not the rows in the DataSet.
                Case Nothing
                    returnVal = 0

                Case Com01Def.Com01Err.Inv
                    returnVal = 15

                Case Else
                    PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                    Return returnVal

            End Select
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            'DataSetの終了
            Try
                ' The DataSet is disposed on every path, and any error while disposing is ignored.
                If objDs IsNot Nothing Then
                    objDs.Dispose()
                    objDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return returnVal
    End Function

    Private Sub bgwKick_WithWait_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwKick_WithWait.DoWork
        Dim strErrMsg As String = ""
        Dim strArg As String
        Dim objProc As Process
        Dim i As Integer

        Try
            Select Case m_BgKick_WithWait.TaskType

                ' Polls every 100 ms until ReadPgHandle returns 0, or until 15 has come back more
                ' than 500 times (about 50 seconds plus query time); both exits set e.Result to 0.
                ' Any other status leaves -255, and the Finally records its message.
                Case bgKickType.WaitTargetPgClose, bgKickType.WaitTargetPgClose_Sumi
                    e.Result = -255
                    i = 0
                    Do
                        Sleep(100)  '1/10秒待機

                        Select Case ReadPgHandle(m_BgKick_WithWait.TargetPgId, strErrMsg)
                            Case 0
                                Exit Do
                            Case 15
                                i = i + 1
                                If i > 500 Then
                                    Exit Do
                                End If
                            Case Else
                                Exit Sub
                        End Select
                    Loop
                    e.Result = 0
                Case Else
                    ' Other tasks start the external program and block this worker thread until it
                    ' exits; IsKickOk is true only while the program runs, and both flags are
                    ' cleared afterwards.
                    strArg = m_BgKick_WithWait.ExeCmdLine
                    objProc = Process.Start(m_BgKick_WithWait.ExeFullPath, strArg)
                    m_BgKick_WithWait.IsKickOk = True

                    objProc.WaitForExit()
                    objProc.Dispose()
                    m_BgKick_WithWait.IsKickOk = False
                    m_BgKick_WithWait.IsEntryOk = False

            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                If m_BgKick_WithWait.ErrMsg <> "" Then
                    m_BgKick_WithWait.ErrMsg &= vbCrLf & vbCrLf
                End If
                m_BgKick_WithWait.ErrMsg &= strErrMsg
            End If
        End Try
    End Sub

    Private Sub bgwKick_WithWait_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgwKick_WithWait.ProgressChanged

    End Sub

    Private Sub bgwKick_WithWait_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgwKick_WithWait.RunWorkerCompleted
        Select Case m_BgKick_WithWait.TaskType

            ' The wait tasks end here: the form is re-enabled, and on a nonzero e.Result the
            ' recorded error, or a generic message if none was recorded, is shown. All other tasks
            ' continue through AfterBgwKick.
            Case bgKickType.WaitTargetPgClose, bgKickType.WaitTargetPgClose_Sumi
                Dim strErrMsg As String = ""

                If CInt(e.Result) <> 0 Then
                    If m_BgKick_WithWait.ErrMsg <> "" Then
                        strErrMsg = m_BgKick_WithWait.ErrMsg
                    Else
                        strErrMsg = "バックグラウンド処理でエラーが発生しました。"
                    End If
                End If
                Me.Enabled = True
                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Case Else
                RaiseEvent_AfterBgwKick()

        End Select
    End Sub

    Private Sub FRM_D11_001_AfterBgwKick(ByRef sender As Object) Handles Me.AfterBgwKick
        Dim strErrMsg As String = ""
        Dim blnReturn As Boolean = False

        Try
            ' An entry that is registered but whose program is not marked as running, for instance
            ' after Process.Start throws before IsKickOk is set, has its program-ID registration
            ' cleared and both flags reset. After a normal run both flags are already false, so
            ' this branch is skipped.
            If m_BgKick_WithWait.IsEntryOk Then
                If Not m_BgKick_WithWait.IsKickOk Then
                    m_BgKick_WithWait.IsKickOk = False
                    m_BgKick_WithWait.IsEntryOk = False
                    ' A failure to clear is added to the shared error text, and strErrMsg is
                    ' emptied so the Finally does not add it twice.
                    FK01.FK01_FncClear_PGID(m_BgKick_WithWait.TargetPgId, strErrMsg)
                    If strErrMsg <> "" Then
                        If m_BgKick_WithWait.ErrMsg <> "" Then
                            m_BgKick_WithWait.ErrMsg &= vbCrLf & vbCrLf
                        End If
                        m_BgKick_WithWait.ErrMsg &= strErrMsg
                        strErrMsg = ""
                    End If
                End If
            End If

            Select Case m_BgKick_WithWait.TaskType

                Case Else

            End Select
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                If m_BgKick_WithWait.ErrMsg <> "" Then
                    m_BgKick_WithWait.ErrMsg &= vbCrLf & vbCrLf
                End If
                m_BgKick_WithWait.ErrMsg &= strErrMsg
            End If

            ' blnReturn stays False, so SubAfterKousinBtn runs after every kick completion too.
            If blnReturn = False Then
                SubAfterKousinBtn()
            End If

        End Try
    End Sub

    Private Sub SubAfterKousinBtn()
        Dim strErrMsg As String = ""

        Try


            ' Only Ok and Err results change the mode; Warikomi goes straight to the Finally,
            ' which still restores the form, focus and messages.
            Select Case m_BgKousin.Result
                Case bgKousinResult.Ok, bgKousinResult.Err
                    '複写・追加後は、複写したものを削除するか、そのまま画面クローズかを選択
                    If m_BgKousin.TaskType = bgKousinType.DataInsert Then
                        ' After a successful copy-add, answering Yes reopens the source slip in
                        ' delete mode and exits; the Finally still runs.
                        If m_bCopyAddExMode Then
                            If m_BgKousin.Result = bgKousinResult.Ok Then
                                If MessageBox.Show("複写元の伝票を削除しますか？" & vbCrLf & vbCrLf & _
                                                   "（｢はい｣を押した場合は、複写元の伝票を削除モードで自動表示" & vbCrLf & _
                                                   "　しますので、そこで[更新]ボタンを押せば削除されます。）", _
                                                   C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Information) _
                                   = Windows.Forms.DialogResult.Yes Then
                                    SubModeQuickEdit_2(g_CopySetting.Old_DATA_NO, MyMode.Delete_2)
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                    Select Case m_BgKousin.TaskType

                        Case bgKousinType.DataInsert
                            ' Stays in new-entry mode; on success the next default slip date
                            ' becomes the saved slip's date and the target DATA_NO is reset.
                            SubChangeMode(MyMode.Add_1)
                            If m_BgKousin.Result = bgKousinResult.Ok Then
                                m_KjnDate.DefaultDenYmd = m_UriNew.DEN_YMD
                                m_Target.DATA_NO = 0
                            End If


                            ' Unless slip numbers are typed in, the next number is suggested as
                            ' the saved one plus one (1234 becomes 1235), marked unmodified, and
                            ' focus goes to txtTokskCd; with typed numbers focus returns to
                            ' txtDenNo.
                            If m_Saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                                If m_BgKousin.Result = bgKousinResult.Ok Then
                                    txtDenNo.Text = CStr(m_UriNew.DEN_NO + 1)
                                    txtDenNo.Modified = False
                                End If
                                m_BgKousin.FocusCtl = txtTokskCd
                            Else
                                m_BgKousin.FocusCtl = txtDenNo
                            End If


                        ' After an update or delete the form returns to the matching mode with
                        ' focus on the slip number.
                        Case bgKousinType.DataUpdate, bgKousinType.DataUpdate_IkkatuZei
                            SubChangeMode(MyMode.Edit_1)
                            m_BgKousin.FocusCtl = txtDenNo

                        Case bgKousinType.DataDelete, bgKousinType.DataDelete_IkkatuZei
                            SubChangeMode(MyMode.Delete_1)
                            m_BgKousin.FocusCtl = txtDenNo

                    End Select
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' Runs on every path, including the Exit Sub after the copy-source prompt: brings the
            ' form to the front, shows and enables it, then restores focus.
            FK01.FK01_FncToTopGamenEx(Me.Handle, "")
            Me.Show()
            Me.Enabled = True
            Try
                ' A recorded FocusRow takes priority and reopens the grid editor at that cell;
                ' otherwise the saved control gets focus if it is enabled. Focus errors are
                ' ignored so that the messages below are still shown.
                If m_BgKousin.FocusRow <> -1 Then
                    HideEditor(False)
                    spd1.Focus()
                    ShowEditor(m_BgKousin.FocusRow, m_BgKousin.FocusCol, True, False)
                ElseIf m_BgKousin.FocusCtl IsNot Nothing AndAlso m_BgKousin.FocusCtl.Enabled Then
                    m_BgKousin.FocusCtl.Focus()
                End If
                m_BgKousin.FocusCtl = Nothing
            Catch ex As Exception
            End Try
            If m_BgKousin.ErrMsg <> "" Then
                MessageBox.Show(m_BgKousin.ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Kick errors come first, then any exception from this method, all in one message box
            ' after the slip error.
            If strErrMsg = "" Then
                strErrMsg = m_BgKick_WithWait.ErrMsg
            ElseIf m_BgKick_WithWait.ErrMsg <> "" Then
                strErrMsg = m_BgKick_WithWait.ErrMsg & vbCrLf & vbCrLf & strErrMsg
            End If

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            '自動伝票呼出
            If m_bAutoDenpyoBox Then
                If m_BgKousin.Result = bgKousinResult.Ok Then
                    ' After a successful update or delete, and only when m_bAutoDenpyoBox is set,
                    ' a simulated F4 on the slip number box calls up a slip automatically.
                    If m_Mode = MyMode.Edit_1 OrElse m_Mode = MyMode.Delete_1 Then
                        txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
                    End If
                End If
            End If
        End Try
    End Sub

End Class

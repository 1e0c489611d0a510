Option Explicit On

Module MDL_Main
    Private Const C_MSGBOX_TITLE As String = "メインメニュー"
    Private Const C_PG_ID As String = "MENU"
    ''' <summary>操作ログの保存日数(運用設定が無い時)</summary>
    Private Const C_OPELOG_HOZON_DAYS As Integer = 365

    ''' <summary>プログラムテーブル(PG_ID, PG_NM, KYOKA_KBN, KYOKA_KBN_Login)</summary>
    Public m_dsPg As DataSet = Nothing
    ''' <summary>ログイン担当者名</summary>
    Public m_InpManNm As String = ""
    ''' <summary>バージョンチェックファイル名</summary>
    Public m_VerChkFileNm As String = ""
    ''' <summary>セルフ接続のユーザID</summary>
    Public m_selfUserId As String = ""
    ''' <summary>会社追加プログラムのパス</summary>
    Public m_exePath__InsKaisya As String = ""

    Public gstrFAQ_VerNo As String = ""
    Public gstrFAQ_UserId As String = ""
    Public gstrFAQ_Url As String = ""

    ''' <summary>
    ''' Held from startup until Finally, so a second copy of the menu from the same folder is
    ''' refused.
    ''' </summary>
    Private m_mutex As Threading.Mutex

#Region " メインモジュール"
    <STAThread()>
    Public Sub Main()
        Dim strErrMsg As String = ""
        Dim blnInstance As Boolean = False

        Try
            '多重起動のチェック
            m_mutex = New Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            If m_mutex.WaitOne(0, False) = False Then
                Call MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Unlike the inquiry programs, this leaves with Exit Try rather than
                ' Application.Exit. strErrMsg is empty, so Finally shows no second message.
                Exit Try
            End If
            ' Set only after ownership succeeds, so ReleaseMutex in Finally runs only for the
            ' owner.
            blnInstance = True
            Call Application.EnableVisualStyles()
            Call Application.SetCompatibleTextRenderingDefault(False)
            '初期処理(会社・担当者・端末は引数が無いのでiniから)
            gstrPgID = C_PG_ID
            ' Initialization must succeed before ReadMenuInfo, because that query uses the
            ' connection and the company and staff globals.
            If FK01_Initialize(True, strErrMsg) <> 0 Then Exit Try
            ' A failure here leaves its message in strErrMsg, and Finally displays it.
            If ReadMenuInfo(strErrMsg) < 0 Then Exit Try
            Call FK01_WriteOpeLog("起動", "")
            ' The menu is always run, with no DialogResult check. Using disposes it once Run
            ' returns.
            Using frmMenu As New frmSysMenu
                Call Application.Run(frmMenu)
            End Using
            ' Skipped whenever an earlier step exits the Try.
            Call FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 of the exception's trace is the method where it was thrown.
            Dim st As StackFrame = (New StackTrace(ex)).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ToString
        Finally
            If strErrMsg <> "" Then
                Call MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Release happens only when this process took ownership above.
            If blnInstance Then Call m_mutex.ReleaseMutex()
        End Try
    End Sub
#End Region

#Region "メニュー情報"
    ''' <summary>
    ''' ログイン担当者名とiniの表示情報を読み込む
    ''' </summary>
    Private Function ReadMenuInfo(ByRef PO_ErrMsg As String) As Integer
        Dim dstRead As New DataSet
        Dim ctlRtn As Integer

        ' Remains -255 when the staff query fails; only the full path below sets 0.
        ReadMenuInfo = -255
        PO_ErrMsg = ""
        ' Looks up the name of the logged-in staff member gstrInpMan in the current company.
        ctlRtn = gcnnMain.ExecuteAdapter("SELECT TAN_NM FROM M29_TANTO WHERE KAISYA_CD = @KAISYA_CD AND TAN_CD = @TAN_CD",
                                         dstRead, "M29",
                                         New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd),
                                         New SqlClient.SqlParameter("@TAN_CD", gstrInpMan))
        If ctlRtn < 0 Then
            PO_ErrMsg = "担当者マスタの読み込みに失敗しました。"
            Exit Function
        ElseIf ctlRtn = Com01Err.Inv Then
            m_InpManNm = ""
        Else
            m_InpManNm = dstRead.Tables("M29").Rows(0)("TAN_NM").ToString
        End If
        ' The return values of both ini reads are ignored, so each field keeps whatever
        ' Com05_IniGet leaves in it.
        Com05_IniGet(gstrMyPgIniFullPath, "MENU", "VerChkFileNm", m_VerChkFileNm)
        Com05_IniGet(gstrMyPgIniFullPath, "MENU", "SelfUserId", m_selfUserId)
        ReadMenuInfo = 0
    End Function

    ''' <summary>
    ''' プログラムテーブル読込(担当者の権限付き)
    ''' KYOKA_KBN はプログラムの既定の権限、KYOKA_KBN_Login はログイン担当者の権限(未設定は -1)
    ''' </summary>
    Public Function ReadC12_PROGRAM(ByRef PO_ErrMsg As String) As Integer
        Dim strSql As String
        Dim dstRead As New DataSet
        Dim ctlRtn As Integer

        ' Returned unchanged on a read failure or exception, and m_dsPg is then left as it was.
        ReadC12_PROGRAM = -255
        Try
            PO_ErrMsg = ""
            ' Company and staff sit in the ON clause of a LEFT JOIN, so every program row is
            ' returned. A program with no C13_KENGEN row for this login gets KYOKA_KBN_Login -1.
            strSql = "SELECT P.PG_ID, P.PG_NM, P.KYOKA_KBN, ISNULL(K.KYOKA_KBN, -1) AS KYOKA_KBN_Login" &
                     "  FROM C12_PROGRAM AS P" &
                     "  LEFT JOIN C13_KENGEN AS K ON K.KAISYA_CD = @KAISYA_CD AND K.TAN_CD = @TAN_CD AND K.PG_ID = P.PG_ID"
            ctlRtn = gcnnMain.ExecuteAdapter(strSql, dstRead, "C12_PROGRAM",
                                             New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd),
                                             New SqlClient.SqlParameter("@TAN_CD", gstrInpMan))
            If ctlRtn < 0 Then
                PO_ErrMsg = "プログラムテーブルの読み込みに失敗しました。"
                Exit Function
            End If
            With dstRead.Tables("C12_PROGRAM")
                ' The key lets callers look rows up by PG_ID. A duplicate PG_ID makes this
                ' assignment throw, and the Catch handles it.
                .PrimaryKey = New DataColumn() { .Columns("PG_ID")}
            End With
            ' Published only after the key is set, so m_dsPg never holds a half-built table.
            m_dsPg = dstRead
            ReadC12_PROGRAM = 0

        Catch ex As Exception
            ' This trace starts in the Catch block, so frame 0 names ReadC12_PROGRAM itself, not
            ' the method that threw.
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' 起動したプログラムの画面が表示されたか(C14_ACTIVE_PG の HWND)
    ''' </summary>
    ''' <returns>0:表示済み、15:まだ表示されていない、負:エラー</returns>
    Public Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer
        Dim dstRead As New DataSet
        Dim ctlRtn As Integer

        ReadPgHandle = -255
        Try
            PO_ErrMsg = ""
            ' The ID is trimmed first, so an input of only spaces is treated as missing and
            ' returns -255.
            PI_PgId = Trim$(PI_PgId)
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Function
            End If
            ' Rows with HWND 0 are excluded, so a registered program that has not yet recorded its
            ' window counts as not shown.
            ctlRtn = gcnnMain.ExecuteAdapter("SELECT HWND FROM C14_ACTIVE_PG WHERE HWND <> 0 AND PG_ID = @PG_ID AND TANID = @TANID AND KAISYA_CD = @KAISYA_CD",
                                             dstRead, "C14",
                                             New SqlClient.SqlParameter("@PG_ID", PI_PgId),
                                             New SqlClient.SqlParameter("@TANID", gstrTanmatu),
                                             New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd))
            If ctlRtn < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Function
            ElseIf ctlRtn = Com01Err.Inv Then
                ' 15 means not shown yet. It is distinct from 0 (shown) and from negative errors,
                ' so a caller can keep polling.
                ReadPgHandle = 15
                Exit Function
            End If
            ReadPgHandle = 0

        Catch ex As Exception
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' 保存期間(運用設定 OPELOG_HOZON_DAYS、既定365日)を過ぎた操作ログを削除する
    ''' </summary>
    Public Function OpeLog_Delete() As Integer
        Dim strMsg As String = ""
        Dim strDays As String = ""
        ' Starts at the 365-day default. It is replaced only when the setting read returns 0 and
        ' the value is numeric.
        Dim intDays As Integer = C_OPELOG_HOZON_DAYS
        Dim intCnt As Integer

        ' CInt throws for numbers beyond the Integer range, and this function has no handler. A
        ' value such as 30.6 rounds to 31.
        If FK01_GetUnyoInfoOne("", "", "OPELOG_HOZON_DAYS", strDays, strMsg, "", "", "") = 0 AndAlso IsNumeric(strDays) Then
            intDays = CInt(strDays)
        End If
        ' Deletes rows whose LOG_YMD is before today minus the configured days. With 30 days, the
        ' limit is today's date minus 30 in yyyy/MM/dd form. The return value is whatever RunSql
        ' returns.
        Return gcnnMain.RunSql("DELETE FROM C16_OPELOG WHERE KAISYA_CD = @KAISYA_CD AND LOG_YMD < @LIMIT", intCnt,
                               New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd),
                               New SqlClient.SqlParameter("@LIMIT", Today.AddDays(-intDays).ToString("yyyy/MM/dd")))
    End Function

    ''' <summary>
    ''' FAQページのURL(iniの FAQ_Url にバージョンとユーザIDを付ける)
    ''' </summary>
    Public Function GetFAQ_Url(ByVal PI_VerNo As String, ByVal PI_UserId As String) As String
        Dim strUrl As String = ""
        Com05_IniGet(gstrMyPgIniFullPath, "MENU", "FAQ_Url", strUrl)
        ' Only the version and user ID are URL-encoded; the ini base URL is used as is. A version
        ' of "1.2 b" becomes "1.2+b". An empty FAQ_Url setting yields a string that starts with
        ' "?ver=".
        Return strUrl & "?ver=" & Web.HttpUtility.UrlEncode(PI_VerNo) & "&user=" & Web.HttpUtility.UrlEncode(PI_UserId)
    End Function

    ''' <summary>
    ''' タイトルの背景色をiniの TitleColor (R,G,B) から設定する
    ''' </summary>
    Public Sub SetTitleColor_FromIni(ByVal PI_Label As Label)
        Dim strIni As String = ""
        Com05_IniGet(gstrMyPgIniFullPath, "MENU", "TitleColor", strIni)
        ' Splitting on commas gives the R, G and B parts in order.
        Dim strColor() As String = strIni.Split(","c)
        ' Exactly three numeric parts are required; otherwise the label's colour is left
        ' unchanged. "255,128,0" gives orange. A part outside 0–255 makes FromArgb throw.
        If strColor.Length = 3 AndAlso strColor.All(Function(s) IsNumeric(s)) Then
            PI_Label.BackColor = Color.FromArgb(CInt(strColor(0)), CInt(strColor(1)), CInt(strColor(2)))
        End If
    End Sub
#End Region

End Module

'------------------------------------------------------------------------------------------------------------
' FK01 : プログラム共通の初期処理・終了処理・グローバル変数
'
'   起動引数 : <会社コード> <入力者> <端末> <端末名> [追加引数...]
'              gstrAddParam は端末名からの引数 (gstrAddParam(0):端末名、(1)～:追加引数)
'   引数が無い時 (メインメニュー) は、プログラムINIの [MENU] (無ければシステムINIの [MENU]) の
'   KaiCd / InpMan / Tanmatu / TanmatuName を使う。
'   システムINI : 実行ファイルと同じフォルダの FkHb.ini ([DB] 接続先、[DIR] 各フォルダ、[MENU] 既定のログイン)
'   プログラムINI (gstrMyPgIniFullPath) : <作業フォルダ>\Ini\FkHb_<PG_ID>.ini (画面の大きさ・位置など)
'   テーブル : M02_KAISYA(会社)、M29_TANTO(担当者)、C12_PROGRAM/C13_KENGEN(権限)、C14_ACTIVE_PG(起動中の画面)、
'              C15_UNYO(運用設定)、C16_OPELOG(操作ログ)
'------------------------------------------------------------------------------------------------------------
Public Module FK01

#Region "定数"
    ''' <summary>処理結果：正常</summary>
    Public Const C_OK As Integer = 0
    ''' <summary>システムINIのファイル名</summary>
    Private Const C_SYS_INI_NM As String = "FkHb.ini"
    ''' <summary>実行ファイル名の前に付ける文字</summary>
    Private Const C_EXE_PREFIX As String = "FkHb_"
    ''' <summary>全ての権限を持つ担当者</summary>
    Private Const C_SUPER_USER As String = "9999"
#End Region

#Region "列挙・構造体"
    ''' <summary>税伝票を使用するか</summary>
    Public Enum genmUSE_ZEIDENPYU As Integer
        Shiyousinai = 0
        Shiyousuru = 1
    End Enum

    ''' <summary>入力担当者区分</summary>
    Public Enum CUS_INP_TAN_KBN As Integer
        LoginTanto = 0          'ログイン担当者
        TorihikisakiTanto = 1   '取引先の担当者
    End Enum

    ''' <summary>運用設定(C15_UNYO)の1件</summary>
    Public Structure gtypUnyoInfo
        Dim TAN_CD As String
        Dim PGID As String
        Dim UNYO_KEY As String
        Dim KEY_NM As String
        Dim UNYO_VAL As String
        ''' <summary>
        ''' FK01_GetUnyoInfo sets HENKO_OK and HYOJI_OK to True for any stored value except "0",
        ''' including a missing column.
        ''' </summary>
        Dim HENKO_OK As Boolean
        Dim HYOJI_OK As Boolean
        Dim BIKOU_1 As String
        Dim BIKOU_2 As String
        Dim BIKOU_3 As String
    End Structure

    ''' <summary>入力文字の設定 (コード入力欄など)</summary>
    Public Structure gtypEditerCharSet
        Dim Format As String
        Dim ImeMode As ImeMode
    End Structure
#End Region

#Region "グローバル変数"
    ''' <summary>データベース接続</summary>
    Public gcnnMain As Com01

    '起動引数
    Public gstrKaiCd As String = ""
    Public gstrInpMan As String = ""
    Public gstrTanmatu As String = ""
    Public gstrTanmatuName As String = ""
    ''' <summary>
    ''' The array starts empty rather than Nothing, so Length can be read before FK01_Initialize
    ''' replaces it.
    ''' </summary>
    Public gstrAddParam() As String = New String() {}

    'プログラム
    Public gstrPgID As String = ""
    Public gstrPgNm As String = ""
    Public gstrFormCaption As String = ""

    'フォルダ・ファイル
    Public gstrExeDirNm As String = ""
    ''' <summary>
    ''' All folder paths are absolute after FK01_Initialize, because IniDir resolves them against
    ''' the executable folder.
    ''' </summary>
    Public gstrDirNm As String = ""
    Public gstrXlsDirNm As String = ""
    Public gstrImgDirNm As String = ""
    Public gstrMyTmpDirNm As String = ""
    Public gstrMyLogDirNm As String = ""
    Public gstrMyRegDirNm As String = ""
    Public gstrMyPgIniFullPath As String = ""
    Public gstrDefaultPrinterNm As String = ""

    '会社・担当者
    Public gstrKaiRyk As String = ""
    Public gstrInpJigyou As String = ""
    Public gstrInpYaku As String = ""
    Public gstrInpBuka As String = ""

    '名称・桁数 (運用設定)
    Public gstrKIKAKU_TITLE As String = "規格"
    Public gstrHIN_BNR1 As String = "分類1"
    Public gstrHIN_BNR2 As String = "分類2"
    Public gstrHIN_BNR3 As String = "分類3"
    Public gstrHIN_KBN1 As String = "区分1"
    Public gstrHIN_KBN2 As String = "区分2"
    Public gstrHIN_KBN3 As String = "区分3"
    Public gstrHIN_KBN4 As String = "区分4"
    Public gstrHIN_KBN5 As String = "区分5"
    ''' <summary>
    ''' The decimal digit counts come from the operation settings, and the matching gstrFmt* strings
    ''' are built from them by FK01_NumFormat.
    ''' </summary>
    Public gKetaSUR_SYOSU_DISP As Integer = 0
    Public gKetaTANKA_SYOSU_DISP As Integer = 0
    Public gKetaJUR_SYOSU_DISP As Integer = 0
    Public gstrFmtSurSyosuDisp As String = "#,##0"
    Public gstrFmtTankaSyosuDisp As String = "#,##0"
    Public gstrFmtJurSyosuDisp As String = "#,##0"

    '運用設定 (C15_UNYO の共通設定 PG_ID='' TAN_CD='')
    Public gunyZAIKO_KAISI_YMD As String = ""
    ''' <summary>
    ''' These are filled by FK01_GetUnyoInfoComm. When initialization runs without the database, the
    ''' defaults written here remain.
    ''' </summary>
    Public gunyINP_MIN_YMD As String = ""
    Public gunyINP_MAX_YMD As String = ""
    Public gunyINP_MIN_YMD_JYUHTU As String = ""
    Public gunyINP_MAX_YMD_JYUHTU As String = ""
    Public gunyKAZEI_URI_CD As String = ""
    Public gunyKAZEI_SIR_CD As String = ""
    Public gunyZEI_CD As String = ""
    Public gunyKAIKEI_SOFT As genmKaikeiSoft = genmKaikeiSoft.NONE
    Public gunyOPTION_SIR_KANRI As genmKyokaKbn = genmKyokaKbn.Nashi
    Public gunyMIHARAI_OPTION As genmMiharaiOption = genmMiharaiOption.Nashi
    Public gunyBTOB_OPTION As genmBtoBOption = genmBtoBOption.Nashi
    Public gunyFB_HIKI_NYUKIN_OPTION As genmHikiNyuOption = genmHikiNyuOption.Nashi
    Public gunyWEB_REPORT_OPTION As genmWebReportOption = genmWebReportOption.Nashi
    Public gunyUSE_SOUKO As genmKyokaKbn = genmKyokaKbn.Nashi
    Public gunyHYOJI_SETTEI_TANTO As genmKyokaKbn = genmKyokaKbn.Nashi
    Public gunySEIQKYOKA_KBN As genmKyokaKbn = genmKyokaKbn.Nashi
    Public gunyTENKIKYOKA_KBN As genmKyokaKbn = genmKyokaKbn.Nashi
    Public gunyKNSK_INIT_JIGYOU As genmKnskInitJigyou = genmKnskInitJigyou.Nashi
    Public gunyKNSK_INIT_URI_HIN As genmKnskInitUriHin = genmKnskInitUriHin.Nashi
    Public gunyAKAKUROTENKI_KBN As genmAkakuroTenkiKbn = genmAkakuroTenkiKbn.Nashi
    Public gunyCHECK_ZAIKO As genmCheck3Type = genmCheck3Type.Off
    Public gunyCHECK_GENKAWARE As genmCheck3Type = genmCheck3Type.Off
    Public gunyZAIKO_KJN As genmZaikoKjn = genmZaikoKjn.DenYmd
    Public gunyRIREKI_KBN As genmRirekiKbn = genmRirekiKbn.No
    Public gunyUSE_ZEIDENPYU As genmUSE_ZEIDENPYU = genmUSE_ZEIDENPYU.Shiyousinai
    Public gunyINP_TAN_KBN As Integer = 0
    Public gunyTOKHIN_TANKA_KBN As Integer = 0
    Public gunyTAX_LAST_LINE_NO As Integer = 0
    Public gunyTUKI_KIRIKAE_NISSU As Integer = 0

    '画面の色
    Public gcolorChangeRow As Color = Color.Orange
    Public gcolorGokeiBack As Color = Color.LightYellow
    Public gcolorGokeiFore As Color = Color.Black
    Public gcolorModeNew As Color = Color.LightSkyBlue
    Public gcolorModeEdt As Color = Color.LightGreen
    Public gcolorModeDel As Color = Color.LightPink
    Public gcolorLightBlue As Color = Color.LightCyan
    Public gcolorLabelBack As Color = Color.SteelBlue
    Public gcolorLabelFore As Color = Color.White

    '入力文字の設定
    Public gusrEditerCharSet_MstCd As gtypEditerCharSet = New gtypEditerCharSet With {.Format = "Aa9@", .ImeMode = ImeMode.Disable}
    ''' <summary>
    ''' Slip numbers get their own input pattern and also have the IME disabled.
    ''' </summary>
    Public gusrEditerCharSet_DenNo As gtypEditerCharSet = New gtypEditerCharSet With {.Format = "9", .ImeMode = ImeMode.Disable}

    'バックグラウンド処理の戻り値
    Public Const gintRetCd_Normal As Integer = 0
    Public Const gintRetCd_AbnmlEnd As Integer = -1

    ''' <summary>自プログラムの権限 (Kengen_Can*(-1) で使う)</summary>
    Private m_intMyKengen As Integer = 0
    ''' <summary>C14_ACTIVE_PG に自分を登録したか</summary>
    Private m_blnActiveEntry As Boolean = False
#End Region

#Region "初期処理・終了処理"
    ''' <summary>
    ''' 初期処理 (起動引数・INIの読込、データベース接続、会社・担当者・運用設定・権限の読込)
    ''' </summary>
    ''' <param name="PI_blnDbOpen">True:データベースに接続する</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function FK01_Initialize(ByVal PI_blnDbOpen As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim strSysIni As String = ""
        Dim strArgs() As String = Environment.GetCommandLineArgs()
        Dim strWork As String = ""

        PO_ErrMsg = ""
        Try
            '日本の書式 (日付 yyyy/MM/dd など。Mono の既定はインバリアント)。BackgroundWorker などの別スレッドも同じ
            Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("ja-JP")
            ' The UI culture shares the same ja-JP object, so messages and formats use one
            ' culture.
            Globalization.CultureInfo.DefaultThreadCurrentUICulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
            ' The current thread is set directly because the default culture properties only
            ' affect threads that have not set their own.
            Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
            Threading.Thread.CurrentThread.CurrentUICulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
            'フォルダ
            gstrExeDirNm = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar)
            ' The system INI sits beside the executable, so its path never depends on the working
            ' folder.
            Com05_PathBuild(gstrExeDirNm, C_SYS_INI_NM, strSysIni)
            ' Each folder comes from [DIR] or a default and is resolved by IniDir. The work folder
            ' then holds the Tmp, Log, Reg and Ini subfolders.
            gstrDirNm = IniDir(strSysIni, "Data", ".")
            gstrXlsDirNm = IniDir(strSysIni, "Xls", "Xls")
            gstrImgDirNm = IniDir(strSysIni, "Img", "Img")
            strWork = IniDir(strSysIni, "Work", "Work")
            gstrMyTmpDirNm = IO.Path.Combine(strWork, "Tmp")
            gstrMyLogDirNm = IO.Path.Combine(strWork, "Log")
            gstrMyRegDirNm = IO.Path.Combine(strWork, "Reg")
            ' The file name uses gstrPgID, so the program must set that ID before calling
            ' FK01_Initialize; an empty ID gives FkHb_.ini.
            gstrMyPgIniFullPath = IO.Path.Combine(strWork, "Ini", C_EXE_PREFIX & gstrPgID & ".ini")
            ' CreateDirectory does nothing for an existing folder, so this runs on every start. It
            ' must come before IniLogin, which reads the program INI.
            For Each strDir As String In New String() {gstrMyTmpDirNm, gstrMyLogDirNm, gstrMyRegDirNm, IO.Path.GetDirectoryName(gstrMyPgIniFullPath)}
                IO.Directory.CreateDirectory(strDir)
            Next

            '起動引数 (無ければINI)
            If strArgs.Length > 4 Then
                ' Element 0 is the executable itself, so the branch needs more than four elements.
                ' A launch with only some of the arguments falls back to the INI values.
                gstrKaiCd = strArgs(1)
                gstrInpMan = strArgs(2)
                gstrTanmatu = strArgs(3)
                gstrTanmatuName = strArgs(4)
                ' Skip(4) starts at the terminal name, so gstrAddParam(0) is always the terminal
                ' name in both branches, and any extra arguments follow it.
                gstrAddParam = strArgs.Skip(4).ToArray
            Else
                ' The program INI is read first through IniLogin. If no user is configured, the
                ' all-permission user is assumed.
                gstrKaiCd = IniLogin(strSysIni, "KaiCd", "")
                gstrInpMan = IniLogin(strSysIni, "InpMan", C_SUPER_USER)
                gstrTanmatu = IniLogin(strSysIni, "Tanmatu", Environment.MachineName)
                gstrTanmatuName = IniLogin(strSysIni, "TanmatuName", Environment.MachineName)
                gstrAddParam = New String() {gstrTanmatuName}
            End If

            '既定のプリンタ
            FK04_GetPrinter(gstrDefaultPrinterNm)

            ' Without a database, initialization stops here and the company, settings and
            ' permission globals keep their defaults. Otherwise the connection must come first,
            ' then company and user, then settings, then program and permission.
            If Not PI_blnDbOpen Then Return 0

            'データベース接続
            If DbOpen(strSysIni, PO_ErrMsg) < 0 Then Return -1
            '会社・担当者
            If ReadKaisyaTanto(PO_ErrMsg) < 0 Then Return -1
            '運用設定
            If FK01_GetUnyoInfoComm(PO_ErrMsg) < 0 Then Return -1
            'プログラム名・権限
            If ReadProgram(PO_ErrMsg) < 0 Then Return -1
            Return 0

        Catch ex As Exception
            ' Any exception becomes -1 with its message, so callers only need to check the return
            ' value.
            PO_ErrMsg = "初期処理に失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' 終了処理 (起動中画面の登録を消し、データベースの接続を閉じる)
    ''' </summary>
    Public Sub FK01_Finalize()
        Dim strErrMsg As String = ""
        Try
            ' Without a connection no active-program row can have been written, so there is
            ' nothing to clean up.
            If gcnnMain Is Nothing Then Exit Sub
            ' The row is removed only when this process registered its own window through
            ' FK01_UpdateActivePG.
            If m_blnActiveEntry Then FK01_FncClear_PGID(gstrPgID, strErrMsg)
            gcnnMain.Close()
        Catch ex As Exception
            ' Failures here go only to the execution log, since the program is closing.
            FK01_WriteJikkoLog("終了処理エラー " & ex.Message)
        End Try
    End Sub

    ''' <summary>システムINIの [DIR] のフォルダ (相対パスは実行フォルダから)</summary>
    Private Function IniDir(ByVal PI_SysIni As String, ByVal PI_Key As String, ByVal PI_Default As String) As String
        ' Missing or empty [DIR] values use the default folder name.
        Dim strVal As String = ""
        Com05_IniGet(PI_SysIni, "DIR", PI_Key, strVal)
        If strVal = "" Then strVal = PI_Default
        ' Path.Combine keeps an absolute value as it is and puts a relative one under the
        ' executable folder. For example, "Work" becomes the Work folder beside the executable.
        Return IO.Path.GetFullPath(IO.Path.Combine(gstrExeDirNm, Com05_NormPath(strVal)))
    End Function

    ''' <summary>ログイン情報 (プログラムINIの [MENU]、無ければシステムINIの [MENU])</summary>
    Private Function IniLogin(ByVal PI_SysIni As String, ByVal PI_Key As String, ByVal PI_Default As String) As String
        Dim strVal As String = ""
        ' The program INI is checked first, so each program can override the shared [MENU] login
        ' in the system INI.
        Com05_IniGet(gstrMyPgIniFullPath, "MENU", PI_Key, strVal)
        If strVal = "" Then Com05_IniGet(PI_SysIni, "MENU", PI_Key, strVal)
        If strVal = "" Then strVal = PI_Default
        Return strVal
    End Function

    ''' <summary>システムINIの [DB] で接続する</summary>
    Private Function DbOpen(ByVal PI_SysIni As String, ByRef PO_ErrMsg As String) As Integer
        Dim strServer As String = "", strDb As String = "", strUser As String = "", strPass As String = "", strFl As String = ""

        Com05_IniGet(PI_SysIni, "DB", "Server", strServer)
        Com05_IniGet(PI_SysIni, "DB", "Database", strDb)
        Com05_IniGet(PI_SysIni, "DB", "User", strUser)
        Com05_IniGet(PI_SysIni, "DB", "Password", strPass)
        Com05_IniGet(PI_SysIni, "DB", "ServerFl", strFl)
        ' Only the server is required; the database, user and password may be empty.
        If strServer = "" Then
            PO_ErrMsg = "接続先のデータベースが設定されていません。" & vbCrLf & PI_SysIni
            Return -1
        End If
        gcnnMain = New Com01
        ' ServerFl is optional, and a value that is not numeric keeps the connection's default
        ' server type.
        If IsNumeric(strFl) Then gcnnMain.m_DBServerFl = CType(CInt(strFl), genmDBServerFl)
        If gcnnMain.Open(strServer, strDb, strUser, strPass, PO_ErrMsg) < 0 Then Return -1
        Return 0
    End Function

    ''' <summary>会社 (M02_KAISYA) と担当者 (M29_TANTO) を読む</summary>
    Private Function ReadKaisyaTanto(ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        Dim intRet As Integer

        ' The company must exist. Com01Err.Inv, meaning no row, and other non-Ok results produce
        ' different messages.
        intRet = gcnnMain.ExecuteAdapter("SELECT * FROM M02_KAISYA WHERE KAISYA_CD = @KAISYA_CD", ds, "M02",
                                         New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd))
        If intRet <> Com01Err.Ok Then
            PO_ErrMsg = If(intRet = Com01Err.Inv, "会社が登録されていません。", "会社の読込に失敗しました。") & "（会社コード：" & gstrKaiCd & "）"
            Return -1
        End If
        ' The short name is preferred, falling back to the full name when it is empty.
        gstrKaiRyk = DrStr(ds.Tables("M02").Rows(0), "KAISYA_RM")
        If gstrKaiRyk = "" Then gstrKaiRyk = DrStr(ds.Tables("M02").Rows(0), "KAISYA_NM")
        gstrFormCaption = gstrKaiCd & " " & DrStr(ds.Tables("M02").Rows(0), "KAISYA_NM")

        ' The same DataSet is reused, and the tables are told apart by the names "M02" and "M29".
        intRet = gcnnMain.ExecuteAdapter("SELECT * FROM M29_TANTO WHERE KAISYA_CD = @KAISYA_CD AND TAN_CD = @TAN_CD", ds, "M29",
                                         New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlClient.SqlParameter("@TAN_CD", gstrInpMan))
        If intRet = Com01Err.Ok Then
            gstrInpJigyou = DrStr(ds.Tables("M29").Rows(0), "JIGYOU_CD")
            gstrInpYaku = DrStr(ds.Tables("M29").Rows(0), "YAKU_KBN")
            gstrInpBuka = DrStr(ds.Tables("M29").Rows(0), "BUKA_CD")
        ElseIf intRet < 0 OrElse gstrInpMan <> C_SUPER_USER Then
            PO_ErrMsg = If(intRet < 0, "担当者の読込に失敗しました。", "担当者が登録されていません。") & "（担当者コード：" & gstrInpMan & "）"
            Return -1
        End If
        Return 0
    End Function

    ''' <summary>自プログラムの名称 (C12_PROGRAM) と権限</summary>
    Private Function ReadProgram(ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        ' With an empty table name, the result is read through Tables(0).
        Dim intRet As Integer = gcnnMain.ExecuteAdapter("SELECT PG_NM FROM C12_PROGRAM WHERE PG_ID = @PG_ID", ds, "",
                                                        New SqlClient.SqlParameter("@PG_ID", gstrPgID))
        ' Only a read error fails. A program missing from C12_PROGRAM leaves gstrPgNm empty but
        ' still goes on to read permissions.
        If intRet < 0 Then
            PO_ErrMsg = "プログラム情報の読込に失敗しました。"
            Return -1
        End If
        If intRet = Com01Err.Ok Then gstrPgNm = DrStr(ds.Tables(0).Rows(0), "PG_NM")
        ' The permission is stored in m_intMyKengen, which the Kengen_Can* functions use when
        ' given -1. It stays 0, meaning no use, until this runs.
        Return FK01_GetKengen(gstrPgID, gstrInpMan, m_intMyKengen, PO_ErrMsg)
    End Function

    ''' <summary>列の値 (列が無い・NULL の時は空文字)</summary>
    Private Function DrStr(ByVal PI_Dr As DataRow, ByVal PI_Col As String) As String
        If Not PI_Dr.Table.Columns.Contains(PI_Col) OrElse IsDBNull(PI_Dr(PI_Col)) Then Return ""
        Return PI_Dr(PI_Col).ToString.Trim
    End Function
#End Region

#Region "ログ"
    ''' <summary>
    ''' 操作ログ (C16_OPELOG) を書く
    ''' </summary>
    ''' <param name="PI_Syori">処理 (起動・終了・更新など)</param>
    ''' <param name="PI_Naiyou">内容</param>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function FK01_WriteOpeLog(ByVal PI_Syori As String, Optional ByVal PI_Naiyou As String = "") As Integer
        ' The content is joined with a full-width colon only when one is given.
        Dim strSyori As String = PI_Syori & If(PI_Naiyou <> "", "：" & PI_Naiyou, "")
        Try
            ' Without a connection the call returns -1 without writing anything.
            If gcnnMain Is Nothing Then Return -1
            ' SYORI is cut to 400 characters with Left before the insert.
            If gcnnMain.RunSql("INSERT INTO C16_OPELOG (KAISYA_CD, LOG_YMD, TANID, TAN_CD, PG_ID, SYORI) " &
                               "VALUES (@KAISYA_CD, @LOG_YMD, @TANID, @TAN_CD, @PG_ID, @SYORI)", 0,
                               New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlClient.SqlParameter("@LOG_YMD", gcnnMain.GetSvrTime(False)),
                               New SqlClient.SqlParameter("@TANID", gstrTanmatu), New SqlClient.SqlParameter("@TAN_CD", gstrInpMan),
                               New SqlClient.SqlParameter("@PG_ID", gstrPgID), New SqlClient.SqlParameter("@SYORI", Left(strSyori, 400))) < 0 Then
                ' A failed insert is recorded in the file log instead, so the operation is not
                ' lost silently.
                FK01_WriteJikkoLog("操作ログの書込に失敗しました " & strSyori)
                Return -1
            End If
            Return 0
        Catch ex As Exception
            ' Exceptions are absorbed and reported only through -1.
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' 実行ログ (作業フォルダの Log\FkHb_<PG_ID>_yyyyMMdd.log) に1行書く
    ''' </summary>
    Public Sub FK01_WriteJikkoLog(ByVal PI_Msg As String)
        Try
            ' The folder is empty until FK01_Initialize sets it, so messages before that are
            ' dropped.
            If gstrMyLogDirNm = "" Then Exit Sub
            ' Each program writes one file per day. Each line holds the time, the user and the
            ' message, separated by tabs, in UTF-8.
            IO.File.AppendAllText(IO.Path.Combine(gstrMyLogDirNm, C_EXE_PREFIX & gstrPgID & "_" & Now.ToString("yyyyMMdd") & ".log"),
                                  Now.ToString("yyyy/MM/dd HH:mm:ss") & vbTab & gstrInpMan & vbTab & PI_Msg & vbCrLf, Text.Encoding.UTF8)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "運用設定"
    ''' <summary>
    ''' 共通の運用設定 (PG_ID='' TAN_CD='') を guny* ・名称・桁数に読む (無いキーは既定値)
    ''' </summary>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function FK01_GetUnyoInfoComm(ByRef PO_ErrMsg As String) As Integer
        Dim lst As New List(Of gtypUnyoInfo)
        Dim dic As New Dictionary(Of String, String)

        ' Empty program ID, user and key select every common row.
        If FK01_GetUnyoInfo("", "", "", lst, PO_ErrMsg) < 0 Then Return -1
        For Each typ As gtypUnyoInfo In lst
            ' The dictionary indexer keeps the last value if a key appears twice; rows arrive in
            ' UNYO_KEY order.
            dic(typ.UNYO_KEY) = typ.UNYO_VAL
        Next
        ' S returns the stored value unless the key is missing or its value is empty, in which
        ' case the default is used.
        Dim S As Func(Of String, String, String) = Function(strKey, strDef) If(dic.ContainsKey(strKey) AndAlso dic(strKey) <> "", dic(strKey), strDef)
        ' N goes through Val, so leading digits are taken and text without them gives 0. For
        ' example, "12abc" gives 12, and a missing key gives 0.
        Dim N As Func(Of String, Integer) = Function(strKey) CInt(Val(S(strKey, "0")))

        gunyZAIKO_KAISI_YMD = S("ZAIKO_KAISI_YMD", "")
        gunyINP_MIN_YMD = S("INP_MIN_YMD", "")
        gunyINP_MAX_YMD = S("INP_MAX_YMD", "")
        gunyINP_MIN_YMD_JYUHTU = S("INP_MIN_YMD_JYUHTU", "")
        gunyINP_MAX_YMD_JYUHTU = S("INP_MAX_YMD_JYUHTU", "")
        gunyKAZEI_URI_CD = S("KAZEI_URI_CD", "")
        gunyKAZEI_SIR_CD = S("KAZEI_SIR_CD", "")
        gunyZEI_CD = S("ZEI_CD", "")
        ' Enum casts do not check the range, so an unexpected number is stored as it is.
        gunyKAIKEI_SOFT = CType(N("KAIKEI_SOFT"), genmKaikeiSoft)
        gunyOPTION_SIR_KANRI = CType(N("OPTION_SIR_KANRI"), genmKyokaKbn)
        gunyMIHARAI_OPTION = CType(N("MIHARAI_OPTION"), genmMiharaiOption)
        gunyBTOB_OPTION = CType(N("BTOB_OPTION"), genmBtoBOption)
        gunyFB_HIKI_NYUKIN_OPTION = CType(N("FB_HIKI_NYUKIN_OPTION"), genmHikiNyuOption)
        gunyWEB_REPORT_OPTION = CType(N("WEB_REPORT_OPTION"), genmWebReportOption)
        gunyUSE_SOUKO = CType(N("USE_SOUKO"), genmKyokaKbn)
        gunyHYOJI_SETTEI_TANTO = CType(N("HYOJI_SETTEI_TANTO"), genmKyokaKbn)
        gunySEIQKYOKA_KBN = CType(N("SEIQKYOKA_KBN"), genmKyokaKbn)
        gunyTENKIKYOKA_KBN = CType(N("TENKIKYOKA_KBN"), genmKyokaKbn)
        gunyKNSK_INIT_JIGYOU = CType(N("KNSK_INIT_JIGYOU"), genmKnskInitJigyou)
        gunyKNSK_INIT_URI_HIN = CType(N("KNSK_INIT_URI_HIN"), genmKnskInitUriHin)
        gunyAKAKUROTENKI_KBN = CType(N("AKAKUROTENKI_KBN"), genmAkakuroTenkiKbn)
        gunyCHECK_ZAIKO = CType(N("CHECK_ZAIKO"), genmCheck3Type)
        gunyCHECK_GENKAWARE = CType(N("CHECK_GENKAWARE"), genmCheck3Type)
        gunyZAIKO_KJN = CType(N("ZAIKO_KJN"), genmZaikoKjn)
        gunyRIREKI_KBN = CType(N("RIREKI_KBN"), genmRirekiKbn)
        gunyUSE_ZEIDENPYU = CType(N("USE_ZEIDENPYU"), genmUSE_ZEIDENPYU)
        gunyINP_TAN_KBN = N("INP_TAN_KBN")
        gunyTOKHIN_TANKA_KBN = N("TOKHIN_TANKA_KBN")
        gunyTAX_LAST_LINE_NO = N("TAX_LAST_LINE_NO")
        gunyTUKI_KIRIKAE_NISSU = N("TUKI_KIRIKAE_NISSU")

        gstrKIKAKU_TITLE = S("KIKAKU_TITLE", "規格")
        gstrHIN_BNR1 = S("HIN_BNR1", "分類1")
        gstrHIN_BNR2 = S("HIN_BNR2", "分類2")
        gstrHIN_BNR3 = S("HIN_BNR3", "分類3")
        gstrHIN_KBN1 = S("HIN_KBN1", "区分1")
        gstrHIN_KBN2 = S("HIN_KBN2", "区分2")
        gstrHIN_KBN3 = S("HIN_KBN3", "区分3")
        gstrHIN_KBN4 = S("HIN_KBN4", "区分4")
        gstrHIN_KBN5 = S("HIN_KBN5", "区分5")
        ' These three go into module fields used by the settlement and monthly-closing
        ' calculations below, and keep "0331", "" and "99" when unset.
        m_strKessanMd = S("KESSAN_MD", "0331")
        m_strNendoKaisiYmd = S("NENDO_KAISI_YMD", "")
        m_strGetujiSimeDd = S("GETUJI_SIME_DD", "99")
        gKetaSUR_SYOSU_DISP = N("SUR_SYOSU_DISP")
        gKetaTANKA_SYOSU_DISP = N("TANKA_SYOSU_DISP")
        gKetaJUR_SYOSU_DISP = N("JUR_SYOSU_DISP")
        gstrFmtSurSyosuDisp = FK01_NumFormat(gKetaSUR_SYOSU_DISP)
        gstrFmtTankaSyosuDisp = FK01_NumFormat(gKetaTANKA_SYOSU_DISP)
        gstrFmtJurSyosuDisp = FK01_NumFormat(gKetaJUR_SYOSU_DISP)
        Return 0
    End Function

    ''' <summary>小数桁数の表示書式 (例 2 → "#,##0.00")</summary>
    Friend Function FK01_NumFormat(ByVal PI_Keta As Integer) As String
        ' Zero or negative digit counts give "#,##0"; 3 gives "#,##0.000".
        Return "#,##0" & If(PI_Keta > 0, "." & New String("0"c, PI_Keta), "")
    End Function

    ''' <summary>
    ''' 運用設定を読む
    ''' </summary>
    ''' <param name="PI_PgId">プログラムID (共通は "")</param>
    ''' <param name="PI_TanCd">担当者 (共通は "")</param>
    ''' <param name="PI_Key">キー ("" は全キー)</param>
    ''' <param name="PO_List">読んだ設定</param>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function FK01_GetUnyoInfo(ByVal PI_PgId As String, ByVal PI_TanCd As String, ByVal PI_Key As String,
                                     ByRef PO_List As List(Of gtypUnyoInfo), ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        Dim intRet As Integer

        PO_ErrMsg = ""
        ' The list is replaced before any query, so callers get an empty list rather than Nothing,
        ' even on error.
        PO_List = New List(Of gtypUnyoInfo)
        Try
            ' Empty program ID and user select the common rows, not all rows. The key parameter is
            ' always passed but is used only when a key is given.
            intRet = gcnnMain.ExecuteAdapter("SELECT * FROM C15_UNYO WHERE KAISYA_CD = @KAISYA_CD AND PG_ID = @PG_ID AND TAN_CD = @TAN_CD" &
                                             If(PI_Key <> "", " AND UNYO_KEY = @UNYO_KEY", "") & " ORDER BY UNYO_KEY", ds, "C15",
                                             New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlClient.SqlParameter("@PG_ID", PI_PgId),
                                             New SqlClient.SqlParameter("@TAN_CD", PI_TanCd), New SqlClient.SqlParameter("@UNYO_KEY", PI_Key))
            If intRet < 0 Then
                PO_ErrMsg = "運用設定の読込に失敗しました。"
                Return -1
            End If
            ' Com01Err.Inv means no rows, so the result is 0 with an empty list.
            If intRet = Com01Err.Inv Then Return 0
            For Each dr As DataRow In ds.Tables("C15").Rows
                ' DrStr turns missing columns into "", so absent flag columns read as True and
                ' absent notes as empty.
                PO_List.Add(New gtypUnyoInfo With {
                    .TAN_CD = DrStr(dr, "TAN_CD"), .PGID = DrStr(dr, "PG_ID"), .UNYO_KEY = DrStr(dr, "UNYO_KEY"),
                    .KEY_NM = DrStr(dr, "KEY_NM"), .UNYO_VAL = DrStr(dr, "UNYO_VAL"),
                    .HENKO_OK = (DrStr(dr, "HENKO_OK") <> "0"), .HYOJI_OK = (DrStr(dr, "HYOJI_OK") <> "0"),
                    .BIKOU_1 = DrStr(dr, "BIKOU_1"), .BIKOU_2 = DrStr(dr, "BIKOU_2"), .BIKOU_3 = DrStr(dr, "BIKOU_3")})
            Next
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "運用設定の読込に失敗しました。" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' 運用設定を1件読む
    ''' </summary>
    ''' <param name="PO_Value">値 (無い時は空文字)</param>
    ''' <returns>0:あり、Com01Err.Inv:なし、-1:エラー</returns>
    Public Function FK01_GetUnyoInfoOne(ByVal PI_PgId As String, ByVal PI_TanCd As String, ByVal PI_Key As String,
                                        ByRef PO_Value As String, ByRef PO_ErrMsg As String,
                                        Optional ByRef PO_Bikou1 As String = "", Optional ByRef PO_Bikou2 As String = "",
                                        Optional ByRef PO_Bikou3 As String = "") As Integer
        Dim lst As List(Of gtypUnyoInfo) = Nothing

        PO_Value = ""
        If FK01_GetUnyoInfo(PI_PgId, PI_TanCd, PI_Key, lst, PO_ErrMsg) < 0 Then Return -1
        ' No rows returns Com01Err.Inv, not an error, with PO_Value left empty.
        If lst.Count = 0 Then Return Com01Err.Inv
        ' With an empty key several rows can come back, and only the first by UNYO_KEY is used.
        PO_Value = lst(0).UNYO_VAL
        PO_Bikou1 = lst(0).BIKOU_1
        PO_Bikou2 = lst(0).BIKOU_2
        PO_Bikou3 = lst(0).BIKOU_3
        Return 0
    End Function

    ''' <summary>
    ''' 運用設定を1件書く (無ければ追加)
    ''' 変更可・表示可・備考は C15_UNYO に列が無いので保存しない (読む時は変更可・表示可、備考なし)。
    ''' </summary>
    ''' <param name="PI_KeyNm">キーの名称 (空なら変えない)</param>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function FK01_WriteUnyoInfo(ByRef PI_PgId As String, ByRef PI_TanCd As String, ByRef PI_Key As String,
                                       ByRef PI_Value As String, ByRef PO_ErrMsg As String,
                                       Optional ByVal PI_HenkoOk As Boolean = True, Optional ByVal PI_HyojiOk As Boolean = True,
                                       Optional ByVal PI_KeyNm As String = "", Optional ByVal PI_Bikou1 As String = "",
                                       Optional ByVal PI_Bikou2 As String = "", Optional ByVal PI_Bikou3 As String = "") As Integer
        Dim intCnt As Integer = 0
        ' Values are fixed once, so the UPDATE and INSERT share one timestamp. Nothing values
        ' become empty strings.
        Dim strPrm() As String = {PI_PgId, PI_TanCd, PI_Key, If(PI_Value, ""), If(PI_KeyNm, ""), gcnnMain.GetSvrTime(False)}
        ' A function is used instead of one array because each RunSql call needs new parameter
        ' objects; an SqlParameter cannot sit in two parameter collections at once.
        Dim prm As Func(Of SqlClient.SqlParameter()) =
            Function() New SqlClient.SqlParameter() {
                New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlClient.SqlParameter("@PG_ID", strPrm(0)),
                New SqlClient.SqlParameter("@TAN_CD", strPrm(1)), New SqlClient.SqlParameter("@UNYO_KEY", strPrm(2)),
                New SqlClient.SqlParameter("@UNYO_VAL", strPrm(3)), New SqlClient.SqlParameter("@KEY_NM", strPrm(4)),
                New SqlClient.SqlParameter("@MNT_YMD", strPrm(5)), New SqlClient.SqlParameter("@INPMAN", gstrInpMan)}

        PO_ErrMsg = ""
        Try
            ' The UPDATE is tried first, and the INSERT runs only when no row matched (intCnt 0).
            ' An empty name keeps the stored KEY_NM, and CNTER counts updates from 0.
            If gcnnMain.RunSql("UPDATE C15_UNYO SET UNYO_VAL = @UNYO_VAL, KEY_NM = CASE WHEN @KEY_NM = '' THEN KEY_NM ELSE @KEY_NM END, " &
                               "MNT_YMD = @MNT_YMD, INPMAN = @INPMAN, CNTER = CNTER + 1 " &
                               "WHERE KAISYA_CD = @KAISYA_CD AND PG_ID = @PG_ID AND TAN_CD = @TAN_CD AND UNYO_KEY = @UNYO_KEY", intCnt, prm()) < 0 OrElse
               (intCnt = 0 AndAlso
                gcnnMain.RunSql("INSERT INTO C15_UNYO (KAISYA_CD, PG_ID, TAN_CD, UNYO_KEY, KEY_NM, UNYO_VAL, TRK_YMD, MNT_YMD, INPMAN, CNTER) " &
                                "VALUES (@KAISYA_CD, @PG_ID, @TAN_CD, @UNYO_KEY, @KEY_NM, @UNYO_VAL, @MNT_YMD, @MNT_YMD, @INPMAN, 0)", intCnt, prm()) < 0) Then
                ' The connection's own message is appended to show the database cause.
                PO_ErrMsg = "運用設定の書込に失敗しました。（" & PI_Key & "）" & vbCrLf & gcnnMain.ErrMsg
                Return -1
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = "運用設定の書込に失敗しました。（" & PI_Key & "）" & vbCrLf & ex.Message
            Return -1
        End Try
    End Function
#End Region

#Region "権限"
    ''' <summary>
    ''' 担当者のプログラム権限 (C13_KENGEN、無ければ C12_PROGRAM の既定。担当者 9999 は全て可)
    ''' 権限 0:使用不可 1:全て可 2:照会のみ
    ''' </summary>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function FK01_GetKengen(ByVal PI_PgId As String, ByVal PI_TanCd As String, ByRef PO_Kengen As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        Dim intRet As Integer

        PO_ErrMsg = ""
        PO_Kengen = 0
        ' The all-permission user gets 1 without a query, even for programs not listed in
        ' C12_PROGRAM.
        If PI_TanCd = C_SUPER_USER Then
            PO_Kengen = 1
            Return 0
        End If
        ' A per-user row in C13_KENGEN overrides the program default from C12_PROGRAM through
        ' ISNULL. A program missing from C12 returns no row and leaves 0.
        intRet = gcnnMain.ExecuteAdapter("SELECT ISNULL(K.KYOKA_KBN, P.KYOKA_KBN) AS KYOKA_KBN FROM C12_PROGRAM AS P " &
                                         "LEFT JOIN C13_KENGEN AS K ON K.KAISYA_CD = @KAISYA_CD AND K.TAN_CD = @TAN_CD AND K.PG_ID = P.PG_ID " &
                                         "WHERE P.PG_ID = @PG_ID", ds, "",
                                         New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlClient.SqlParameter("@TAN_CD", PI_TanCd),
                                         New SqlClient.SqlParameter("@PG_ID", PI_PgId))
        If intRet < 0 Then
            PO_ErrMsg = "権限の読込に失敗しました。（" & PI_PgId & "）"
            Return -1
        End If
        If intRet = Com01Err.Ok Then PO_Kengen = CInt(ds.Tables(0).Rows(0)("KYOKA_KBN"))
        Return 0
    End Function

    ''' <summary>権限 -1 は自プログラムの権限</summary>
    Private Function Kengen(ByVal PI_Kengen As Integer) As Integer
        ' -1 stands for this program's permission as loaded by ReadProgram; any other value is
        ' checked as given.
        Return If(PI_Kengen = -1, m_intMyKengen, PI_Kengen)
    End Function

    ''' <summary>使用できるか (全て可・照会のみ)</summary>
    Public Function FK01_Kengen_CanUse(ByVal PI_Kengen As Integer) As Boolean
        ' 1 (all) and 2 (inquiry only) allow use, and 0 or any other value does not.
        Return Kengen(PI_Kengen) = 1 OrElse Kengen(PI_Kengen) = 2
    End Function

    ''' <summary>照会できるか</summary>
    Public Function FK01_Kengen_CanSyokai(ByVal PI_Kengen As Integer) As Boolean
        ' Inquiry is allowed exactly when use is.
        Return FK01_Kengen_CanUse(PI_Kengen)
    End Function

    ''' <summary>修正できるか</summary>
    Public Function FK01_Kengen_CanEdit(ByVal PI_Kengen As Integer) As Boolean
        ' Edit, add, delete and execute all require 1, so inquiry-only users get False.
        Return Kengen(PI_Kengen) = 1
    End Function

    ''' <summary>追加できるか</summary>
    Public Function FK01_Kengen_CanAdd(ByVal PI_Kengen As Integer) As Boolean
        Return Kengen(PI_Kengen) = 1
    End Function

    ''' <summary>削除できるか</summary>
    Public Function FK01_Kengen_CanDelete(ByVal PI_Kengen As Integer) As Boolean
        Return Kengen(PI_Kengen) = 1
    End Function

    ''' <summary>実行 (更新処理) できるか</summary>
    Public Function FK01_Kengen_CanExecute(ByVal PI_Kengen As Integer) As Boolean
        Return Kengen(PI_Kengen) = 1
    End Function
#End Region

#Region "起動中の画面 (C14_ACTIVE_PG)"
    ''' <summary>
    ''' 自画面のウィンドウハンドルを登録する (起動元はこれで表示済みと判断する)
    ''' </summary>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function FK01_UpdateActivePG(ByVal PI_PgId As String, ByVal PI_Hwnd As IntPtr, ByRef PO_ErrMsg As String) As Integer
        Dim intCnt As Integer = 0

        PO_ErrMsg = ""
        ' The row written by the launcher gets its handle here. A program started directly has no
        ' such row, so one is inserted.
        If gcnnMain.RunSql("UPDATE C14_ACTIVE_PG SET HWND = @HWND WHERE KAISYA_CD = @KAISYA_CD AND TANID = @TANID AND PG_ID = @PG_ID", intCnt,
                           ActivePgPrm(PI_PgId, PI_Hwnd)) < 0 OrElse
           (intCnt = 0 AndAlso
            gcnnMain.RunSql("INSERT INTO C14_ACTIVE_PG (KAISYA_CD, TANID, PG_ID, HWND, INPMAN) VALUES (@KAISYA_CD, @TANID, @PG_ID, @HWND, @INPMAN)", intCnt,
                            ActivePgPrm(PI_PgId, PI_Hwnd)) < 0) Then
            PO_ErrMsg = "起動中画面の登録に失敗しました。"
            Return -1
        End If
        ' The Finalize cleanup flag is set only for this program's own ID, not when registering
        ' another program.
        If PI_PgId = gstrPgID Then m_blnActiveEntry = True
        Return 0
    End Function

    ''' <summary>
    ''' これから起動する画面を登録する (ハンドルは起動した画面が FK01_UpdateActivePG で書く)
    ''' </summary>
    ''' <param name="PO_KyogoPgId">起動できない時、妨げているプログラムID</param>
    ''' <param name="PO_KyogoPgNm">同 名称</param>
    ''' <param name="PO_blnHyojiFl">True:この端末で表示中、False:他の端末で起動中</param>
    ''' <returns>0(enmCheckPGstatus.Nashi):登録した、1:この端末で表示中、-1:エラー</returns>
    Public Function FK01_FncEntry_PGID(ByVal PI_PgId As String, ByRef PO_KyogoPgId As String, ByRef PO_KyogoPgNm As String,
                                       ByRef PO_ErrMsg As String, Optional ByRef PO_blnHyojiFl As Boolean = False) As Integer
        Dim hWnd As IntPtr
        Dim ds As New DataSet

        PO_KyogoPgId = ""
        PO_KyogoPgNm = ""
        PO_blnHyojiFl = False
        PO_ErrMsg = ""
        'この端末で表示中なら登録し直さない (表示中の画面の登録を消さないため)
        Select Case FK01_FncCheckHyojiPG(PI_PgId, hWnd, PO_ErrMsg)
            ' Only the -1 error value is negative; the enmCheckPGstatus values are handled below.
            Case Is < 0
                Return -1
            Case enmCheckPGstatus.ShoriYuko
                PO_KyogoPgId = PI_PgId
                PO_blnHyojiFl = True
                ' A failed name lookup is ignored, and the message then shows the program ID
                ' instead.
                If gcnnMain.ExecuteAdapter("SELECT PG_NM FROM C12_PROGRAM WHERE PG_ID = @PG_ID", ds, "",
                                           New SqlClient.SqlParameter("@PG_ID", PI_PgId)) = Com01Err.Ok Then
                    PO_KyogoPgNm = DrStr(ds.Tables(0).Rows(0), "PG_NM")
                End If
                PO_ErrMsg = "『" & If(PO_KyogoPgNm <> "", PO_KyogoPgNm, PI_PgId) & "』 が表示中です。"
                ' 1 means the program is already shown on this terminal; no new row is written.
                Return 1
        End Select
        ' Any stale row for this program on this terminal is deleted before inserting. Handle 0
        ' keeps the new row out of FK01_FncCheckHyojiPG, which only reads HWND <> 0, until the
        ' started program writes its handle.
        If FK01_FncClear_PGID(PI_PgId, PO_ErrMsg) < 0 OrElse
           gcnnMain.RunSql("INSERT INTO C14_ACTIVE_PG (KAISYA_CD, TANID, PG_ID, HWND, INPMAN) VALUES (@KAISYA_CD, @TANID, @PG_ID, @HWND, @INPMAN)", 0,
                           ActivePgPrm(PI_PgId, IntPtr.Zero)) < 0 Then
            PO_ErrMsg = "起動する画面の登録に失敗しました。"
            Return -1
        End If
        Return enmCheckPGstatus.Nashi
    End Function

    ''' <summary>
    ''' 画面の登録を消す
    ''' </summary>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function FK01_FncClear_PGID(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' Rows are keyed by company, terminal and program. The handle parameter is passed along
        ' but the DELETE does not use it.
        If gcnnMain.RunSql("DELETE FROM C14_ACTIVE_PG WHERE KAISYA_CD = @KAISYA_CD AND TANID = @TANID AND PG_ID = @PG_ID", 0,
                           ActivePgPrm(PI_PgId, IntPtr.Zero)) < 0 Then
            PO_ErrMsg = "起動中画面の登録の削除に失敗しました。"
            Return -1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' この端末で画面が表示中か (閉じられずに残った登録は消す)
    ''' </summary>
    ''' <param name="PI_PgId">プログラムID ("" は自分以外の全画面)</param>
    ''' <param name="PO_Hwnd">表示中の画面のウィンドウハンドル</param>
    ''' <returns>enmCheckPGstatus.ShoriYuko:表示中、Nashi:表示なし、-1:エラー</returns>
    Public Function FK01_FncCheckHyojiPG(ByVal PI_PgId As String, ByRef PO_Hwnd As IntPtr, ByRef PO_ErrMsg As String) As Integer
        Dim ds As New DataSet
        Dim intRet As Integer

        PO_ErrMsg = ""
        PO_Hwnd = IntPtr.Zero
        ' An empty ID checks every other program on this terminal except the caller's gstrPgID.
        ' Rows without a handle, still starting, are ignored.
        intRet = gcnnMain.ExecuteAdapter("SELECT PG_ID, HWND FROM C14_ACTIVE_PG WHERE KAISYA_CD = @KAISYA_CD AND TANID = @TANID AND HWND <> 0 AND " &
                                         If(PI_PgId = "", "PG_ID <> @MY_PG_ID", "PG_ID = @PG_ID"), ds, "",
                                         New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlClient.SqlParameter("@TANID", gstrTanmatu),
                                         New SqlClient.SqlParameter("@PG_ID", PI_PgId), New SqlClient.SqlParameter("@MY_PG_ID", gstrPgID))
        If intRet < 0 Then
            PO_ErrMsg = "起動中画面の確認に失敗しました。"
            Return -1
        End If
        If intRet = Com01Err.Ok Then
            For Each dr As DataRow In ds.Tables(0).Rows
                ' HWND is read as a 64-bit value, matching ActivePgPrm, which stores ToInt64.
                Dim hWnd As New IntPtr(CLng(dr("HWND")))
                ' The first live window wins. The row of a dead handle is deleted and the scan
                ' goes on, so a program that ended without Finalize is cleaned up here.
                If WinCtl.IsAlive(hWnd) Then
                    PO_Hwnd = hWnd
                    Return enmCheckPGstatus.ShoriYuko
                End If
                ' The cleanup's result is not checked, but its message is left in PO_ErrMsg.
                FK01_FncClear_PGID(dr("PG_ID").ToString, PO_ErrMsg)
            Next
        End If
        Return enmCheckPGstatus.Nashi
    End Function

    ''' <summary>
    ''' 画面を最前面にする
    ''' </summary>
    ''' <returns>0:正常、-1:画面が無い</returns>
    Public Function FK01_FncToTopGamen(ByRef PI_Hwnd As IntPtr, Optional ByRef PO_ErrMsg As String = "") As Integer
        PO_ErrMsg = ""
        ' False leaves a minimized window minimized and only brings it forward.
        If WinCtl.ToTop(PI_Hwnd, False) Then Return 0
        PO_ErrMsg = "画面を最前面にできませんでした。"
        Return -1
    End Function

    ''' <summary>
    ''' 画面を最前面にする (最小化されていれば元に戻す)
    ''' </summary>
    ''' <returns>0:正常、-1:画面が無い</returns>
    Public Function FK01_FncToTopGamenEx(ByVal PI_Hwnd As IntPtr, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' True restores a minimized window before bringing it forward.
        If WinCtl.ToTop(PI_Hwnd, True) Then Return 0
        PO_ErrMsg = "画面を最前面にできませんでした。"
        Return -1
    End Function

    ''' <summary>
    ''' 他の画面 (他プロセスを含む) のウィンドウ操作。Windows は user32、それ以外は X11 のウィンドウIDとして扱う。
    ''' </summary>
    Private NotInheritable Class WinCtl
        Private Delegate Function XErrorHandler(ByVal PI_Display As IntPtr, ByVal PI_Event As IntPtr) As Integer
        ''' <summary>
        ''' The delegate is held in a shared field so it is not collected while libX11 keeps its
        ''' pointer. It also serves as the lock object in XTopWindow.
        ''' </summary>
        Private Shared ReadOnly m_xHandler As XErrorHandler = AddressOf OnXError
        ''' <summary>
        ''' Set by OnXError, and cleared and read within one locked XTopWindow call.
        ''' </summary>
        Private Shared m_blnXErr As Boolean

        ''' <summary>
        ''' The user32 functions are only called when IsWindowsOS is True.
        ''' </summary>
        <Runtime.InteropServices.DllImport("user32.dll")> Private Shared Function IsWindow(ByVal hWnd As IntPtr) As Boolean
        End Function
        <Runtime.InteropServices.DllImport("user32.dll")> Private Shared Function IsIconic(ByVal hWnd As IntPtr) As Boolean
        End Function
        <Runtime.InteropServices.DllImport("user32.dll")> Private Shared Function ShowWindow(ByVal hWnd As IntPtr, ByVal nCmd As Integer) As Boolean
        End Function
        <Runtime.InteropServices.DllImport("user32.dll")> Private Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
        End Function
        ''' <summary>
        ''' The libX11 functions are only reached off Windows. Loading fails at the first call,
        ''' XOpenDisplay, which XTopWindow catches.
        ''' </summary>
        <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XOpenDisplay(ByVal PI_Name As IntPtr) As IntPtr
        End Function
        <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XCloseDisplay(ByVal PI_Display As IntPtr) As Integer
        End Function
        <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XQueryTree(ByVal PI_Display As IntPtr, ByVal PI_Win As IntPtr, ByRef PO_Root As IntPtr,
                                                                                   ByRef PO_Parent As IntPtr, ByRef PO_Children As IntPtr, ByRef PO_Cnt As Integer) As Integer
        End Function
        <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XRaiseWindow(ByVal PI_Display As IntPtr, ByVal PI_Win As IntPtr) As Integer
        End Function
        <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XSetInputFocus(ByVal PI_Display As IntPtr, ByVal PI_Win As IntPtr, ByVal PI_RevertTo As Integer, ByVal PI_Time As IntPtr) As Integer
        End Function
        <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XFree(ByVal PI_Data As IntPtr) As Integer
        End Function
        <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XSync(ByVal PI_Display As IntPtr, ByVal PI_Discard As Boolean) As Integer
        End Function
        <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XSetErrorHandler(ByVal PI_Handler As XErrorHandler) As IntPtr
        End Function
        ''' <summary>
        ''' A second import of the same entry takes a raw pointer, so the previous handler returned
        ''' by XSetErrorHandler can be put back unchanged.
        ''' </summary>
        <Runtime.InteropServices.DllImport("libX11", EntryPoint:="XSetErrorHandler")> Private Shared Function XSetErrorHandlerPtr(ByVal PI_Handler As IntPtr) As IntPtr
        End Function

        ''' <summary>
        ''' Records the error and returns 0 instead of leaving the default X error handler in place,
        ''' which would end the process.
        ''' </summary>
        Private Shared Function OnXError(ByVal PI_Display As IntPtr, ByVal PI_Event As IntPtr) As Integer
            m_blnXErr = True
            Return 0
        End Function

        Private Shared ReadOnly Property IsWindowsOS As Boolean
            Get
                ' Any platform other than Win32NT is treated as X11.
                Return Environment.OSVersion.Platform = PlatformID.Win32NT
            End Get
        End Property

        ''' <summary>ウィンドウが残っているか</summary>
        Public Shared Function IsAlive(ByVal PI_Hwnd As IntPtr) As Boolean
            ' A handle owned by this process counts as alive while WinForms still maps it to a
            ' control; other handles go to the OS check.
            If Control.FromHandle(PI_Hwnd) IsNot Nothing Then Return True
            If IsWindowsOS Then Return IsWindow(PI_Hwnd)
            Return XTopWindow(PI_Hwnd, False)
        End Function

        ''' <summary>ウィンドウを最前面にする</summary>
        Public Shared Function ToTop(ByVal PI_Hwnd As IntPtr, ByVal PI_blnRestore As Boolean) As Boolean
            Dim frm As Form = TryCast(Control.FromHandle(PI_Hwnd), Form)
            If frm IsNot Nothing Then
                ' Only a minimized window is restored; maximized or normal windows keep their
                ' state.
                If PI_blnRestore AndAlso frm.WindowState = FormWindowState.Minimized Then frm.WindowState = FormWindowState.Normal
                frm.BringToFront()
                frm.Activate()
                'ウィンドウマネージャの無い X11 では Activate だけではキー入力が移らない
                If Not IsWindowsOS Then XTopWindow(PI_Hwnd, True)
                ' A form in this process is handled without calling user32.
                Return True
            End If
            If IsWindowsOS Then
                If Not IsWindow(PI_Hwnd) Then Return False
                ' 9 is SW_RESTORE, which restores a minimized window before SetForegroundWindow.
                If IsIconic(PI_Hwnd) Then ShowWindow(PI_Hwnd, 9)
                SetForegroundWindow(PI_Hwnd)
                Return True
            End If
            ' On X11, a foreign window is raised and given focus by XTopWindow, whose False result
            ' means the window ID is gone.
            Return XTopWindow(PI_Hwnd, True)
        End Function

        ''' <summary>X11：ウィンドウの一番上の親を探し、指定があれば前面に出す (ウィンドウが無ければ False)</summary>
        Private Shared Function XTopWindow(ByVal PI_Win As IntPtr, ByVal PI_blnRaise As Boolean) As Boolean
            Dim ptrDisp As IntPtr
            Dim ptrPrev As IntPtr
            Dim ptrWin As IntPtr = PI_Win
            Dim ptrRoot, ptrParent, ptrChildren As IntPtr
            Dim intCnt As Integer
            Dim blnRet As Boolean = False

            Try
                ' A Nothing display name uses the DISPLAY environment variable. A missing library
                ' or no display gives False.
                ptrDisp = XOpenDisplay(IntPtr.Zero)
            Catch ex As Exception
                Return False
            End Try
            If ptrDisp = IntPtr.Zero Then Return False
            ' The lock serializes the shared flag and the process-wide error handler across
            ' threads.
            SyncLock m_xHandler
                m_blnXErr = False
                ' The previous handler is kept so it can be restored in Finally.
                ptrPrev = XSetErrorHandler(m_xHandler)
                Try
                    Do
                        ' The loop climbs parent by parent to the window whose parent is the root,
                        ' since a client window may sit inside a frame created by the window
                        ' manager. A failed query ends the walk with False.
                        If XQueryTree(ptrDisp, ptrWin, ptrRoot, ptrParent, ptrChildren, intCnt) = 0 Then Exit Do
                        ' XSync waits for the server, so an error from a destroyed window reaches
                        ' OnXError before the flag is read.
                        XSync(ptrDisp, False)
                        ' The child list is not needed but must be freed each time through the
                        ' loop.
                        If ptrChildren <> IntPtr.Zero Then XFree(ptrChildren)
                        If m_blnXErr Then Exit Do
                        ' No parent, or the root as parent, means ptrWin is top-level. It is
                        ' raised only when asked.
                        If ptrParent = IntPtr.Zero OrElse ptrParent = ptrRoot Then
                            If PI_blnRaise Then XRaiseWindow(ptrDisp, ptrWin)
                            XSync(ptrDisp, False)
                            ' True only if no X error occurred, which is how IsAlive detects a
                            ' window ID that no longer exists.
                            blnRet = Not m_blnXErr
                            'キー入力も移す（RevertToParent、CurrentTime。表示されていない時のエラーは無視）
                            If blnRet AndAlso PI_blnRaise Then
                                XSetInputFocus(ptrDisp, ptrWin, 2, IntPtr.Zero)
                                XSync(ptrDisp, False)
                            End If
                            Exit Do
                        End If
                        ' Move up one level and query again.
                        ptrWin = ptrParent
                    Loop
                Finally
                    ' The previous handler is restored and the display closed on every path,
                    ' including exceptions.
                    XSetErrorHandlerPtr(ptrPrev)
                    XCloseDisplay(ptrDisp)
                End Try
            End SyncLock
            Return blnRet
        End Function
    End Class

    ''' <summary>
    ''' These parameters are shared by the C14_ACTIVE_PG statements, with the handle stored as Int64
    ''' so 64-bit handles fit.
    ''' </summary>
    Private Function ActivePgPrm(ByVal PI_PgId As String, ByVal PI_Hwnd As IntPtr) As SqlClient.SqlParameter()
        Return New SqlClient.SqlParameter() {New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlClient.SqlParameter("@TANID", gstrTanmatu),
                                   New SqlClient.SqlParameter("@PG_ID", PI_PgId), New SqlClient.SqlParameter("@HWND", PI_Hwnd.ToInt64),
                                   New SqlClient.SqlParameter("@INPMAN", gstrInpMan)}
    End Function
#End Region

#Region "採番"
    ''' <summary>
    ''' 伝票分類のデータNo・伝票Noを採番する (C10_SAIBAN。呼出側のトランザクション内で呼ぶ)
    ''' 採番方法が入力 (genmSaibanHou.Nyuryoku) の分類は伝票Noを進めない。年による採番の切替はしない。
    ''' 伝票分類の行が無い時は自動採番 (genmSaibanHou.Nomal) の行を作る。
    ''' </summary>
    ''' <param name="PI_blnSaiban">True:採番する、False:現在の設定を読むだけ</param>
    ''' <param name="PI_DenBunrui">伝票分類</param>
    ''' <param name="PI_Ymd">伝票日付</param>
    ''' <returns>0:正常、-1:採番範囲の上限を超えた、-255:データベースエラー</returns>
    Public Function FK01_GetSaiban(ByVal PI_blnSaiban As Boolean, ByVal PI_DenBunrui As String, ByVal PI_Ymd As String,
                                   ByRef PO_SaibanHou As genmSaibanHou, ByRef PO_DataNo As Integer, ByRef PO_DenNo As Integer,
                                   ByRef PO_ErrMsg As String, ByRef PO_MinNo As Integer, ByRef PO_MaxNo As Integer) As Integer
        Dim ds As New DataSet
        Dim intCnt As Integer = 0
        ' A function builds new parameter objects for each of the up to three statements.
        Dim prm As Func(Of SqlClient.SqlParameter()) =
            Function() New SqlClient.SqlParameter() {New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlClient.SqlParameter("@DEN_BUNRUI", PI_DenBunrui)}

        PO_ErrMsg = ""
        ' These defaults are returned as they are when no row exists and nothing is numbered.
        PO_SaibanHou = genmSaibanHou.Nomal
        PO_DataNo = 0
        PO_DenNo = 0
        PO_MinNo = 1
        PO_MaxNo = 999999999
        If PI_blnSaiban Then
            ' DATA_NO always advances by one. DEN_NO advances unless the row's method is manual
            ' entry (Nyuryoku), where the slip number is typed by the user.
            If gcnnMain.RunSql("UPDATE C10_SAIBAN SET DATA_NO = DATA_NO + 1, DEN_NO = CASE WHEN SAIBANHOU = " & CInt(genmSaibanHou.Nyuryoku) &
                               " THEN DEN_NO ELSE DEN_NO + 1 END WHERE KAISYA_CD = @KAISYA_CD AND DEN_BUNRUI = @DEN_BUNRUI", intCnt, prm()) < 0 OrElse
               (intCnt = 0 AndAlso
                gcnnMain.RunSql("INSERT INTO C10_SAIBAN (KAISYA_CD, DEN_BUNRUI, SAIBANHOU, DATA_NO, DEN_NO, MIN_NO, MAX_NO) " &
                                "VALUES (@KAISYA_CD, @DEN_BUNRUI, " & CInt(genmSaibanHou.Nomal) & ", 1, 1, 1, 999999999)", intCnt, prm()) < 0) Then
                PO_ErrMsg = "採番に失敗しました。（伝票分類：" & PI_DenBunrui & "）"
                Return -255
            End If
        End If
        ' The numbers are read back after the increment, so PO_DataNo is the number just issued.
        Select Case gcnnMain.ExecuteAdapter("SELECT SAIBANHOU, DATA_NO, DEN_NO, MIN_NO, MAX_NO FROM C10_SAIBAN " &
                                            "WHERE KAISYA_CD = @KAISYA_CD AND DEN_BUNRUI = @DEN_BUNRUI", ds, "", prm())
            Case Com01Err.Ok
                With ds.Tables(0).Rows(0)
                    PO_SaibanHou = CType(CInt(.Item("SAIBANHOU")), genmSaibanHou)
                    PO_DataNo = CInt(.Item("DATA_NO"))
                    PO_DenNo = CInt(.Item("DEN_NO"))
                    PO_MinNo = CInt(.Item("MIN_NO"))
                    PO_MaxNo = CInt(.Item("MAX_NO"))
                End With
            ' No row (possible only when not numbering) keeps the defaults and returns 0.
            Case Com01Err.Inv
            Case Else
                PO_ErrMsg = "採番情報の読込に失敗しました。（伝票分類：" & PI_DenBunrui & "）"
                Return -255
        End Select
        ' Only DATA_NO is compared with MAX_NO, and only when numbering. The row has already been
        ' incremented at this point.
        If PI_blnSaiban AndAlso PO_DataNo > PO_MaxNo Then
            PO_ErrMsg = "採番範囲の上限 (" & PO_MaxNo & ") を超えました。（伝票分類：" & PI_DenBunrui & "）" & vbCrLf & "システム担当者に連絡して下さい。"
            Return -1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' 伝票分類のデータNoだけを採番する (伝票Noを持たないデータ用)
    ''' </summary>
    ''' <returns>0:正常、-1:採番範囲の上限を超えた、-255:データベースエラー</returns>
    Public Function FK01_GetSaiban_Oya(ByVal PI_blnSaiban As Boolean, ByVal PI_DenBunrui As String, ByRef PO_SaibanHou As genmSaibanHou,
                                       ByRef PO_DataNo As Integer, ByRef PO_ErrMsg As String, ByRef PO_MinNo As Integer, ByRef PO_MaxNo As Integer) As Integer
        ' An empty date and a literal 0 are passed. Since PO_DenNo is ByRef, any slip number
        ' produced is discarded.
        Return FK01_GetSaiban(PI_blnSaiban, PI_DenBunrui, "", PO_SaibanHou, PO_DataNo, 0, PO_ErrMsg, PO_MinNo, PO_MaxNo)
    End Function
#End Region

#Region "単品マスタの現在倉庫"
    ''' <summary>
    ''' 単品マスタ (M57_TANPIN) の現在倉庫 SOUKO_CD_NOW を、最後の出荷・返却の倉庫にする
    ''' </summary>
    ''' <param name="PI_HinCd">商品コード</param>
    ''' <param name="PI_KanriNo">管理番号</param>
    ''' <param name="PI_Kbn">"受注":受注 PI_DataNo で出荷した全単品、"":指定の単品</param>
    ''' <param name="PI_DataNo">受注データNo</param>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function FK01_Update_M57_TANPIN_SoukoNow(ByVal PI_HinCd As String, ByVal PI_KanriNo As String, ByRef PO_ErrMsg As String,
                                                    ByVal PI_Kbn As String, ByVal PI_DataNo As Integer) As Integer
        ' "受注" updates every unit shipped under that order data number, matched on product code
        ' and KIKAKU = KANRI_NO. Any other value updates one unit by code and management number.
        If PI_Kbn = "受注" Then
            Return UpdateSoukoNow(" AND EXISTS (SELECT 1 FROM D08_JYU_SYUKKA AS J WHERE J.KAISYA_CD = M57_TANPIN.KAISYA_CD AND J.JDATA_NO = @JDATA_NO" &
                                  " AND J.HIN_CD = M57_TANPIN.HIN_CD AND J.KIKAKU = M57_TANPIN.KANRI_NO)", PO_ErrMsg,
                                  New SqlClient.SqlParameter("@JDATA_NO", PI_DataNo))
        End If
        ' Nothing codes become empty strings, which match no unit instead of failing.
        Return UpdateSoukoNow(" AND HIN_CD = @HIN_CD AND KANRI_NO = @KANRI_NO", PO_ErrMsg,
                              New SqlClient.SqlParameter("@HIN_CD", If(PI_HinCd, "")), New SqlClient.SqlParameter("@KANRI_NO", If(PI_KanriNo, "")))
    End Function

    ''' <summary>
    ''' 会社の全単品の現在倉庫を、最後の出荷・返却の倉庫にする
    ''' </summary>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function FK01_Update_M57_TANPIN_SoukoNow_All(ByRef PO_ErrMsg As String) As Integer
        ' No extra condition means every unit of the company is recomputed.
        Return UpdateSoukoNow("", PO_ErrMsg)
    End Function

    Private Function UpdateSoukoNow(ByVal PI_Where As String, ByRef PO_ErrMsg As String, ByVal ParamArray PI_Prm() As SqlClient.SqlParameter) As Integer
        ' The caller's parameters are copied, and the company code is added for the WHERE clause.
        Dim lstPrm As New List(Of SqlClient.SqlParameter)(PI_Prm)

        PO_ErrMsg = ""
        lstPrm.Add(New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd))
        ' For each unit, the warehouse of the latest event wins. Same-day ties go to the higher
        ' KBN: shipment 0, return 1, shipped out in exchange 2, taken back in exchange 3. So a
        ' shipment and return on one day give the return's warehouse, and a unit with no events
        ' keeps SOUKO_CD_NOW.
        If gcnnMain.RunSql("UPDATE M57_TANPIN SET SOUKO_CD_NOW = ISNULL((SELECT TOP 1 X.SOUKO_CD FROM (" &
                           " SELECT S.SOUKO_CD, S.HAIT_YMD AS YMD, 0 AS KBN FROM D08_JYU_SYUKKA AS S" &
                           "  WHERE S.KAISYA_CD = M57_TANPIN.KAISYA_CD AND S.HIN_CD = M57_TANPIN.HIN_CD AND S.KIKAKU = M57_TANPIN.KANRI_NO" &
                           " UNION ALL" &
                           " SELECT H.SOUKO_CD, H.HENK_YMD AS YMD, 1 AS KBN FROM D13_URI_HENKYAK AS H" &
                           "  INNER JOIN D08_JYU_SYUKKA AS S ON S.KAISYA_CD = H.KAISYA_CD AND S.SYUKKA_DATA_NO = H.SYUKKA_DATA_NO" &
                           "  WHERE H.KAISYA_CD = M57_TANPIN.KAISYA_CD AND S.HIN_CD = M57_TANPIN.HIN_CD AND S.KIKAKU = M57_TANPIN.KANRI_NO" &
                           " UNION ALL SELECT K.SOUKO_CD_MAE_NYUKO, K.KOKAN_YMD_ATO, 3 FROM D09_TANPIN_KOKAN AS K" &
                           "  WHERE K.KAISYA_CD = M57_TANPIN.KAISYA_CD AND K.HIN_CD_MAE = M57_TANPIN.HIN_CD AND K.KIKAKU_MAE = M57_TANPIN.KANRI_NO" &
                           " UNION ALL SELECT K.SOUKO_CD_ATO_SYUKKO, K.KOKAN_YMD_ATO, 2 FROM D09_TANPIN_KOKAN AS K" &
                           "  WHERE K.KAISYA_CD = M57_TANPIN.KAISYA_CD AND K.HIN_CD_ATO = M57_TANPIN.HIN_CD AND K.KIKAKU_ATO = M57_TANPIN.KANRI_NO" &
                           ") AS X ORDER BY X.YMD DESC, X.KBN DESC), SOUKO_CD_NOW)" &
                           " WHERE KAISYA_CD = @KAISYA_CD" & PI_Where, 0, lstPrm.ToArray) < 0 Then
            PO_ErrMsg = "単品マスタの現在倉庫の更新に失敗しました。"
            Return -1
        End If
        Return 0
    End Function
#End Region

#Region "プリンタ"
    ''' <summary>
    ''' SetDefaultPrinterW is only called on Windows NT.
    ''' </summary>
    Private Declare Unicode Function SetDefaultPrinter Lib "winspool.drv" Alias "SetDefaultPrinterW" (ByVal pszPrinter As String) As Boolean

    ''' <summary>
    ''' 既定のプリンタを変える (Windows のみ。帳票部品は既定のプリンタに出力する)
    ''' </summary>
    ''' <param name="PI_PrinterNm">プリンタ名 (空なら何もしない)</param>
    ''' <returns>0:正常、-1:変えられなかった</returns>
    Public Function FK01_SetDefaultPrinter(ByVal PI_PrinterNm As String) As Integer
        ' An empty name, the file-output printer, or a non-Windows system returns 0 without any
        ' change.
        If Trim(PI_PrinterNm) = "" OrElse PI_PrinterNm = gcstrFilePrinterNm OrElse Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return 0
        Try
            ' A False result or a failed call falls through to the log and -1.
            If SetDefaultPrinter(PI_PrinterNm) Then Return 0
        Catch ex As Exception
        End Try
        FK01_WriteJikkoLog("既定のプリンタを変えられませんでした " & PI_PrinterNm)
        Return -1
    End Function
#End Region

#Region "他プログラムの起動・タイトルメニュー"
    ''' <summary>
    ''' 他のプログラム (FkHb_<PG_ID>.exe) を起動する。この端末で表示中なら最前面にする。
    ''' </summary>
    ''' <returns>0:正常、-1:エラー (メッセージを表示する)</returns>
    Public Function FK01_OpenPg(ByVal PI_PgId As String) As Integer
        Dim strErrMsg As String = ""
        Dim hWnd As IntPtr
        Dim strExe As String = ""
        Dim strDummy As String = ""
        Dim blnDummy As Boolean

        Try
            ' If the program is already shown on this terminal, it is brought forward instead of
            ' being started a second time.
            Select Case FK01_FncCheckHyojiPG(PI_PgId, hWnd, strErrMsg)
                Case Is < 0
                    ' Exit Try still runs Finally, which shows whatever message strErrMsg holds.
                    Exit Try
                Case enmCheckPGstatus.ShoriYuko
                    ' If bringing it forward fails, strErrMsg keeps that message for Finally to
                    ' show.
                    FK01_FncToTopGamen(hWnd, strErrMsg)
                    Exit Try
            End Select
            Com05_PathBuild(gstrExeDirNm, C_EXE_PREFIX & PI_PgId & ".exe", strExe)
            ' A nonzero result means the executable is missing.
            If Com05_CheckFileExist(strExe, False) <> 0 Then
                strErrMsg = "プログラムがありません。" & vbCrLf & strExe
                Exit Try
            End If
            ' The row with handle 0 is written before starting the program. A return of 1 or -1
            ' stops the start with the message set by FK01_FncEntry_PGID.
            If FK01_FncEntry_PGID(PI_PgId, strDummy, strDummy, strErrMsg, blnDummy) <> 0 Then Exit Try
            ' The started program reads these four values as its launch arguments 1 to 4. Dispose
            ' releases the Process object without waiting, and ?. allows Start to return Nothing.
            Process.Start(strExe, gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName)?.Dispose()
            FK01_WriteJikkoLog("起動 " & strExe)
        Catch ex As Exception
            strErrMsg = ex.Message
            ' On an exception, the row just written is removed so the program is not left marked
            ' as starting.
            FK01_FncClear_PGID(PI_PgId, strDummy)
        Finally
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, gstrPgNm, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        ' The return value follows the message: any message shown means -1.
        Return If(strErrMsg = "", 0, -1)
    End Function

    ''' <summary>
    ''' タイトルメニューに共通の項目 (担当者が使えるマスタ登録プログラム。Tag はプログラムID) を加える
    ''' </summary>
    Public Sub FK01_SetTitleMenu(ByRef PI_Menu As MenuStrip)
        Dim ds As New DataSet
        Dim mnuMst As New ToolStripMenuItem("マスタ(&M)")

        ' Lists master programs (IDs starting with M) other than this one, with each user's
        ' permission overriding the default. Any result other than Ok, including no rows, adds no
        ' menu.
        If gcnnMain.ExecuteAdapter("SELECT P.PG_ID, P.PG_NM, ISNULL(K.KYOKA_KBN, P.KYOKA_KBN) AS KYOKA_KBN FROM C12_PROGRAM AS P " &
                                   "LEFT JOIN C13_KENGEN AS K ON K.KAISYA_CD = @KAISYA_CD AND K.TAN_CD = @TAN_CD AND K.PG_ID = P.PG_ID " &
                                   "WHERE P.PG_ID LIKE 'M%' AND P.PG_ID <> @PG_ID ORDER BY P.PG_ID", ds, "",
                                   New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlClient.SqlParameter("@TAN_CD", gstrInpMan),
                                   New SqlClient.SqlParameter("@PG_ID", gstrPgID)) <> Com01Err.Ok Then Exit Sub
        For Each dr As DataRow In ds.Tables(0).Rows
            ' The all-permission user sees every entry; other users need permission 1 or 2.
            If gstrInpMan = C_SUPER_USER OrElse FK01_Kengen_CanUse(CInt(dr("KYOKA_KBN"))) Then
                mnuMst.DropDownItems.Add(New ToolStripMenuItem(dr("PG_NM").ToString.Trim) With {.Tag = dr("PG_ID").ToString.Trim})
            End If
        Next
        ' An empty Master menu is not added.
        If mnuMst.DropDownItems.Count > 0 Then PI_Menu.Items.Add(mnuMst)
    End Sub

    ''' <summary>
    ''' メニューの項目 (下の階層を含む) を表示文字で探し、使用可・不可にする
    ''' </summary>
    Public Sub FK01_SetMenuItemEnable(ByVal PI_Menu As ToolStrip, ByVal PI_Text As String, ByVal PI_blnEnable As Boolean)
        For Each objItem As ToolStripItem In PI_Menu.Items
            SetMenuItemEnable(objItem, PI_Text, PI_blnEnable)
        Next
    End Sub

    Private Sub SetMenuItemEnable(ByVal PI_Item As ToolStripItem, ByVal PI_Text As String, ByVal PI_blnEnable As Boolean)
        ' The text must match exactly, including any & mnemonic. Every matching item is changed,
        ' and the search continues into submenus.
        If PI_Item.Text = PI_Text Then PI_Item.Enabled = PI_blnEnable
        If TypeOf PI_Item Is ToolStripDropDownItem Then
            For Each objChild As ToolStripItem In DirectCast(PI_Item, ToolStripDropDownItem).DropDownItems
                SetMenuItemEnable(objChild, PI_Text, PI_blnEnable)
            Next
        End If
    End Sub
#End Region

#Region "締日・決算日"
    ''' <summary>締日のチェック・算出に使う得意先の締日情報</summary>
    Public Structure gtypSimeYmdChkArgs
        ''' <summary>締日 (1～3 を使う。"99":月末、""・"00":なし)</summary>
        Dim SIME_YMD() As String
        ''' <summary>決算月日 MMDD (中間決算・本決算)</summary>
        Dim KET_MD() As String
        ''' <summary>回収条件 (0:都度、1～3:締日ごと)</summary>
        Dim KAISYU_CD() As String
        ''' <summary>回収条件名 (空なら M23_KAISYU から読む)</summary>
        Dim KAISYU_NM() As String
        ''' <summary>決算日の回収条件 (KET_MD と同じ順)</summary>
        Dim KET_KAISYU_CD() As String
        ''' <summary>決算日の回収条件名</summary>
        Dim KET_KAISYU_NM() As String

        ''' <summary>
        ''' The checks index these sizes: slot 0 is the per-slip terms, slots 1 to 3 are closing
        ''' days, and there are two settlement dates.
        ''' </summary>
        Public Sub Initialize()
            SIME_YMD = New String() {"", "", "", ""}
            KET_MD = New String() {"", ""}
            KAISYU_CD = New String() {"", "", "", ""}
            KAISYU_NM = New String() {"", "", "", ""}
            KET_KAISYU_CD = New String() {"", ""}
            KET_KAISYU_NM = New String() {"", ""}
        End Sub
    End Structure

    ''' <summary>決算月日 MMDD (運用設定 KESSAN_MD)</summary>
    Private m_strKessanMd As String = "0331"
    ''' <summary>最初の販売年度の開始日 (運用設定 NENDO_KAISI_YMD。これより前は決算期が無い)</summary>
    Private m_strNendoKaisiYmd As String = ""
    ''' <summary>月次締日 (運用設定 GETUJI_SIME_DD。"99":月末)</summary>
    Private m_strGetujiSimeDd As String = "99"

    ''' <summary>
    ''' 日付以後で最初の、指定の月 (0:毎月)・日 ("99" や月の日数を超える日は月末) の日
    ''' </summary>
    Private Function NextDay(ByVal PI_Date As Date, ByVal PI_Month As Integer, ByVal PI_Day As Integer) As Date
        ' The search starts from the first day of the date's own month.
        Dim dtmMonth As New Date(PI_Date.Year, PI_Date.Month, 1)
        ' A zero or negative day means month end, the same as 99.
        If PI_Day < 1 Then PI_Day = 99
        ' Looking 25 months ahead always finds a monthly or yearly day. Date.MaxValue is reached
        ' only for a month number outside 1 to 12.
        For i As Integer = 0 To 24
            Dim dtm As Date = dtmMonth.AddMonths(i)
            ' The day is capped at the month's length: day 31 in February gives 28 or 29, so 99
            ' always lands on the last day.
            dtm = dtm.AddDays(Math.Min(PI_Day, Date.DaysInMonth(dtm.Year, dtm.Month)) - 1)
            ' The date itself counts: a date on the 20th with closing day 20 returns that same
            ' day.
            If (PI_Month = 0 OrElse dtm.Month = PI_Month) AndAlso dtm >= PI_Date Then Return dtm
        Next
        Return Date.MaxValue
    End Function

    ''' <summary>"yyyyMMdd"・"yyyyMM99"・"yyyy/MM/dd" を Date に (日付でなければ Date.MinValue)</summary>
    Private Function YmdToDate(ByVal PI_Ymd As String) As Date
        Return Com06_ToDate(Com06_99toDD(If(PI_Ymd, "").Trim.Replace("/", "")), DATESTR_TYPE.YMD)
    End Function

    ''' <summary>締日・月日の文字 ("20"・"99"・"0331") を数値に (使わない値は -1)</summary>
    Private Function DayVal(ByVal PI_Val As String) As Integer
        Dim intVal As Integer
        ' Non-numeric, empty, zero or negative values all give -1, which callers treat as unused.
        If Not Integer.TryParse(If(PI_Val, "").Trim, intVal) OrElse intVal <= 0 Then Return -1
        Return intVal
    End Function

    ''' <summary>
    ''' 日付の請求締日 (日付以後で最初の締日。間に決算日があれば決算日で締める)
    ''' </summary>
    ''' <param name="PI_Ymd">日付</param>
    ''' <param name="PI_SimeType">締区分 (都度は日付そのもの)</param>
    ''' <param name="PI_SimeDd">締日 (1～3。"99":月末。無ければ月末締め)</param>
    ''' <param name="PI_KetMd">決算月日 MMDD</param>
    ''' <param name="PO_SimeYmd">締日 yyyyMMdd</param>
    ''' <returns>0:正常、-1:日付の誤り</returns>
    Public Function FK01_CalcSimeYmd(ByVal PI_Ymd As String, ByVal PI_SimeType As genmSimeType, ByVal PI_SimeDd() As String,
                                     ByVal PI_KetMd() As String, ByRef PO_SimeYmd As String) As Integer
        Dim dtmYmd As Date = YmdToDate(PI_Ymd)
        Dim dtmSime As Date = Date.MaxValue

        PO_SimeYmd = ""
        If dtmYmd = Date.MinValue Then Return -1
        ' Per-slip closing (Tudo) closes on the slip date itself.
        If PI_SimeType = genmSimeType.Tudo Then
            dtmSime = dtmYmd
        Else
            ' Slot 0 is skipped, and the earliest next date among closing days 1 to 3 is used. For
            ' example, the 12th with days 10 and 25 gives the 25th of that month, because the 10th
            ' has passed.
            For i As Integer = 1 To If(PI_SimeDd Is Nothing, 0, PI_SimeDd.Length - 1)
                If DayVal(PI_SimeDd(i)) > 0 Then dtmSime = Min(dtmSime, NextDay(dtmYmd, 0, DayVal(PI_SimeDd(i))))
            Next
            ' With no valid closing day, the month end is used.
            If dtmSime = Date.MaxValue Then dtmSime = NextDay(dtmYmd, 0, 99)
            ' A settlement date before that closing day takes over. For example, closing on the
            ' 20th with MMDD 0331, March 21 gives March 31 instead of April 20.
            For Each strMd As String In If(PI_KetMd, New String() {})
                If DayVal(strMd) > 100 Then dtmSime = Min(dtmSime, NextDay(dtmYmd, DayVal(strMd) \ 100, DayVal(strMd) Mod 100))
            Next
        End If
        ' Invariant formatting keeps the digits in yyyyMMdd regardless of the thread culture.
        PO_SimeYmd = dtmSime.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        Return 0
    End Function

    ''' <summary>
    ''' Used to keep the earlier of two candidate closing dates.
    ''' </summary>
    Private Function Min(ByVal PI_A As Date, ByVal PI_B As Date) As Date
        Return If(PI_A < PI_B, PI_A, PI_B)
    End Function

    ''' <summary>
    ''' 伝票日付の決算日 (日付以後で最初の決算月日 KESSAN_MD)
    ''' </summary>
    ''' <returns>0:正常、-1:日付の誤り、-100:最初の販売年度 (NENDO_KAISI_YMD) より前</returns>
    Public Function FK01_CalcKessanYmd(ByVal PI_DenYmd As String, ByRef PO_SetlYmd As String) As Integer
        Dim dtmYmd As Date = YmdToDate(PI_DenYmd)

        PO_SetlYmd = ""
        If dtmYmd = Date.MinValue Then Return -1
        ' Before the first sales year there is no settlement period; an empty setting sets no
        ' lower limit.
        If m_strNendoKaisiYmd <> "" AndAlso dtmYmd < YmdToDate(m_strNendoKaisiYmd) Then Return -100
        ' 0331 splits into month 3 and day 31: a date in April gives the next March 31. An
        ' unparsable setting gives -1, which means month 0 and day -1, so the result becomes the
        ' next month end.
        PO_SetlYmd = NextDay(dtmYmd, DayVal(m_strKessanMd) \ 100, DayVal(m_strKessanMd) Mod 100).ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        Return 0
    End Function

    ''' <summary>
    ''' 伝票日付の月次締日 (日付以後で最初の月次締日 GETUJI_SIME_DD)
    ''' </summary>
    ''' <returns>0:正常、-1:日付の誤り</returns>
    Public Function FK01_CalcMonSimYmd(ByVal PI_DenYmd As String, ByRef PO_MonSimYmd As String) As Integer
        Dim dtmYmd As Date = YmdToDate(PI_DenYmd)

        PO_MonSimYmd = ""
        If dtmYmd = Date.MinValue Then Return -1
        ' An unparsable setting gives -1, which NextDay treats as month end, like 99.
        PO_MonSimYmd = NextDay(dtmYmd, 0, DayVal(m_strGetujiSimeDd)).ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        Return 0
    End Function

    ''' <summary>
    ''' 入力された締日が得意先の締日 (または決算日) か調べ、その締日の回収条件を返す
    ''' </summary>
    ''' <param name="PI_SimeYmd">締日</param>
    ''' <param name="PI_SimeType">締区分 (都度はどの日でもよく、回収条件は都度のもの)</param>
    ''' <param name="PI_Args">得意先の締日情報</param>
    ''' <param name="PO_KaisyuCd">回収条件コード</param>
    ''' <param name="PO_KaisyuNm">回収条件名 (M23_KAISYU)</param>
    ''' <returns>0:正常、-1:締日の誤り・エラー</returns>
    Public Function FK01_CheckSimeYmd(ByVal PI_SimeYmd As String, ByVal PI_SimeType As genmSimeType, ByVal PI_Args As gtypSimeYmdChkArgs,
                                      ByRef PO_KaisyuCd As String, ByRef PO_KaisyuNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim dtmSime As Date = YmdToDate(PI_SimeYmd)
        Dim ds As New DataSet
        Dim intRet As Integer

        PO_KaisyuCd = ""
        PO_KaisyuNm = ""
        PO_ErrMsg = ""
        ' A structure that was never initialized has Nothing arrays. PI_Args is ByVal, so
        ' Initialize gives this copy its own empty slots without touching the caller's.
        If PI_Args.SIME_YMD Is Nothing Then PI_Args.Initialize()
        If dtmSime = Date.MinValue Then
            PO_ErrMsg = "締日が正しくありません。（" & PI_SimeYmd & "）"
            Return -1
        End If
        If PI_SimeType = genmSimeType.Tudo Then
            ' Per-slip closing accepts any date and uses the terms in slot 0.
            PO_KaisyuCd = PI_Args.KAISYU_CD(0)
            PO_KaisyuNm = PI_Args.KAISYU_NM(0)
        Else
            Dim blnHit As Boolean = False
            '決算日 (決算日の回収条件)
            For j As Integer = 0 To PI_Args.KET_MD.Length - 1
                ' Settlement dates are checked first, so a date that is both a settlement date and
                ' a closing day takes the settlement terms.
                Dim intMd As Integer = DayVal(PI_Args.KET_MD(j))
                ' NextDay returning the same date means the date is exactly that month and day
                ' under the month-end rule. For example, 0231 matches the last day of February.
                If intMd > 100 AndAlso NextDay(dtmSime, intMd \ 100, intMd Mod 100) = dtmSime Then
                    PO_KaisyuCd = PI_Args.KET_KAISYU_CD(j)
                    PO_KaisyuNm = PI_Args.KET_KAISYU_NM(j)
                    blnHit = True
                    Exit For
                End If
            Next
            '締日 (締日ごとの回収条件)
            For i As Integer = 1 To PI_Args.SIME_YMD.Length - 1
                ' The check at the top of the loop makes the first matching slot from 1 to 3
                ' decide the terms.
                If blnHit Then Exit For
                ' Closing day 99 matches any month end, and day 31 matches the last day of shorter
                ' months.
                If DayVal(PI_Args.SIME_YMD(i)) > 0 AndAlso NextDay(dtmSime, 0, DayVal(PI_Args.SIME_YMD(i))) = dtmSime Then
                    PO_KaisyuCd = PI_Args.KAISYU_CD(i)
                    PO_KaisyuNm = PI_Args.KAISYU_NM(i)
                    blnHit = True
                End If
            Next
            If Not blnHit Then
                PO_ErrMsg = "締日（" & Com06_DayFmt(dtmSime.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)) & "）が得意先の締日と一致しません。"
                Return -1
            End If
        End If
        PO_KaisyuCd = If(PO_KaisyuCd, "").Trim
        PO_KaisyuNm = If(PO_KaisyuNm, "").Trim
        ' No lookup is needed when the code is empty or a name was already given. Otherwise the
        ' name comes from M23_KAISYU, and a missing row leaves it empty without error.
        If PO_KaisyuCd = "" OrElse PO_KaisyuNm <> "" Then Return 0

        intRet = gcnnMain.ExecuteAdapter("SELECT KAISYU_NM FROM M23_KAISYU WHERE KAISYA_CD = @KAISYA_CD AND KAISYU_CD = @KAISYU_CD", ds, "",
                                         New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlClient.SqlParameter("@KAISYU_CD", PO_KaisyuCd))
        If intRet < 0 Then
            PO_ErrMsg = "回収条件の読込に失敗しました。"
            Return -1
        End If
        If intRet = Com01Err.Ok Then PO_KaisyuNm = DrStr(ds.Tables(0).Rows(0), "KAISYU_NM")
        Return 0
    End Function
#End Region

End Module

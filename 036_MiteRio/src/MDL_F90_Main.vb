' Entry point of program F90. It lets only one instance run through a named mutex, runs the shared
' initialisation, logs the start, shows OrderImportForm and then finalises. It also holds the
' module-wide state and enums the rest of the program shares: counters, progress and error lists,
' the hidden spreadsheet field list, the OrderService and the import DataSet. Any startup error
' message is shown in the Finally block, and the mutex is released only if this instance took it.
Option Explicit On

Imports System.Threading

Module MDL_F90_Main

    '///グローバル定数宣言\\\
    Public Const C_MSGBOX_TITLE As String = "BtoB受注インポート" 'メッセージボックスに表示するタイトル名
    ''' <summary>
    ''' Main copies this into gstrPgID before FK01_Initialize runs.
    ''' </summary>
    Public Const C_PG_ID As String = "F90" 'プログラムID
    'PRIVATE変数宣言
    Private m_mutex As System.Threading.Mutex

    '///グローバル変数の定義\\\
    Public m_frmSyori As ProgressDialog = Nothing '進捗状況フォーム
    Public m_SyoriCnt As gtypSyoriCnt   '処理件数格納用構造体
    Public m_listSyori As New List(Of MasterDefs.gtypValList) '進捗表示用リスト
    Public m_SpdHideFldLst As New List(Of typSpdHideFld) 'スプレッド非表示フィールド用リスト
    Public g_Errmsg As New List(Of ImportJyuData.gtypErrMsg) ' エラーメッセージ用リスト
    Public g_clsJyu As OrderService
    '***************
    'データテーブル
    Public m_ds_ImpJyu As DataSet = Nothing   'インポート受注データ(DeliSheet)

    ''' <summary>
    ''' Torikomi (2) is the STATE that GetCartList selects cart rows by, and the SYORI_FL value it
    ''' emits.
    ''' </summary>
    Public Enum enmSyoriFl As Integer
        Torikomi = 2
        Horyu = 3
        Cancel = 9
        Del = 10
    End Enum

    Public Enum enmStepNo As Integer
        ReadItiran = 0
        MakeLst = 1
        Insert = 2
        UpCart = 3
    End Enum

    ''' <summary>
    ''' The field names mirror the column aliases from GetCartList, and the Initialize defaults
    ''' match that query's NULL defaults, such as Hin_HOSYO_TYPE_FL = 1.
    ''' </summary>
    Public Structure typSpdHideFld 'スプレッド非表示フィールド構造体

        'PUB変数宣言
        Dim SORYO_KIN As Decimal        '運賃・手数料(金額)

        Dim SORYO_KAZEI_URICD As String     '運賃・手数料(課税売上コード)
        Dim SORYO_ZEIRIT As Integer         '運賃・手数料(税率)

        Dim Tok_EIG_TNT_CD As String
        Dim Tok_TOKSK_NM1 As String
        Dim Tok_TOKSK_NM2 As String
        Dim Tok_GENKAKE_FL As DomainDefs.genmGenKakeFl
        Dim Tok_SIME_YMD1 As Integer
        Dim TAX_PROC_FL As DomainDefs.genmTaxProcFl
        Dim Tok_KNG_HSU_FL As DomainDefs.genmKngHsuFl
        Dim TAX_HSU_FL As DomainDefs.genmTaxHsuFl
        Dim Tok_BUKA_CD As String
        Dim Tok_JIGYOU_CD As String
        Dim Hin_ZAIKO_YOUHI As DomainDefs.genmZaikoYouhi
        Dim Hin_SOUKO_CD As String
        Dim HIN_SYU_BNR As String
        Dim HIN_SYU_CD As String
        Dim KAZEI_URICD As String
        Dim ZEIRIT As Integer
        Dim KAZEI_URICD_HOSYO As String
        Dim ZEIRIT_HOSYO As Integer
        Dim Hin_GENKA_HOU As DomainDefs.genmGenkaHou
        Dim Hin_HGEN_TNK_NUKI As Decimal
        Dim Hin_HGEN_TNK_NUKI_HI As Decimal
        Dim Hin_HGEN_TNK_NUKI_TUKI As Decimal
        Dim Hin_HOSYO_TYPE_FL As Integer
        Dim Hin_HOSYO_RITU As Integer
        Dim KIN As Decimal
        Dim TANKA_NUKI_KIHON As Decimal
        Dim TANKA_NUKI_HOSYO As Decimal
        Dim TANKA_HIWARI As Decimal
        Dim KIRIKAE_NISSU As Integer
        Dim HOSYO_NISSU As Integer
        Dim HAIT_KBN As String
        Dim HENK_KBN As String
        Dim GENBA_CD As String
        Dim GENBA_NM1 As String
        Dim GENBA_NM2 As String
        Dim GOTANTOU As String
        Dim TEL1 As String

        '初期化
        Public Sub Initialize()
            Me.Tok_EIG_TNT_CD = ""
            Me.Tok_TOKSK_NM1 = ""
            Me.Tok_TOKSK_NM2 = ""
            Me.Tok_GENKAKE_FL = DomainDefs.genmGenKakeFl.None
            Me.Tok_SIME_YMD1 = 0
            Me.TAX_PROC_FL = DomainDefs.genmTaxProcFl.SeiqSoto
            Me.Tok_KNG_HSU_FL = DomainDefs.genmKngHsuFl.Down                   '金額端数処理は切り捨て
            Me.TAX_HSU_FL = DomainDefs.genmTaxHsuFl.Down                       '消費税端数処理は切り捨て
            Me.Tok_BUKA_CD = ""
            Me.Tok_JIGYOU_CD = ""
            Me.Hin_ZAIKO_YOUHI = DomainDefs.genmZaikoYouhi.NotNeed
            Me.Hin_SOUKO_CD = ""
            Me.HIN_SYU_BNR = ""
            Me.HIN_SYU_CD = ""
            Me.KAZEI_URICD = ""
            Me.ZEIRIT = 0
            Me.KAZEI_URICD_HOSYO = ""
            Me.ZEIRIT_HOSYO = 0
            Me.Hin_GENKA_HOU = DomainDefs.genmGenkaHou.StandardCost
            Me.Hin_HGEN_TNK_NUKI = 0
            Me.Hin_HGEN_TNK_NUKI_HI = 0
            Me.Hin_HGEN_TNK_NUKI_TUKI = 0
            Me.Hin_HOSYO_TYPE_FL = 1
            Me.Hin_HOSYO_RITU = 0
            Me.KIN = 0
            Me.TANKA_NUKI_KIHON = 0
            Me.TANKA_NUKI_HOSYO = 0
            Me.TANKA_HIWARI = 0
            Me.KIRIKAE_NISSU = 0
            Me.HOSYO_NISSU = 0
            Me.HAIT_KBN = ""
            Me.HENK_KBN = ""
            Me.GENBA_CD = ""
            Me.GENBA_NM1 = ""
            Me.GENBA_NM2 = ""
            Me.GOTANTOU = ""
            Me.TEL1 = ""
        End Sub
    End Structure


    ''' <summary>
    ''' Counters for processed records: how many were read, written, deleted from the cart list and
    ''' cancelled.
    ''' </summary>
    Public Structure gtypSyoriCnt
        'PUB変数宣言
        Dim ReadCnt As Integer          '全読込件数
        Dim WriteCnt As Integer         '登録件数
        Dim CartLstDel As Integer       'カート・リスト削除件数
        Dim CartLstCancel As Integer    'カート・リストキャンセル件数

        Public Sub Initialize()
            Me.ReadCnt = 0
            Me.WriteCnt = 0
            Me.CartLstDel = 0
            Me.CartLstCancel = 0
        End Sub
    End Structure

    '*******************************************************************************
    '機能：    メインプロシージャ
    '
    '備考:      スタートアップフォームは起動せず代わりにメインメソッドが実行される
    '*******************************************************************************
    <STAThread()>
    Sub Main() 'メイン関数の開始

        Dim strInitMsg As String = "" '初期処理メッセージ
        Dim strAppName As String
        Dim blnRet As Boolean = False

        Try

            'これ以上アプリケーションを起動できないようにする
            blnRet = False
            ' The mutex name is the full exe path with backslashes removed, since a backslash in a
            ' mutex name is reserved for the Global\ and Local\ prefixes. A copy of the exe in
            ' another folder therefore gets a different name.
            strAppName = Replace(My.Application.Info.DirectoryPath & _
                                  My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, strAppName)
            ' A timeout of 0 returns at once; False means another process already owns the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                blnRet = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", _
                                C_MSGBOX_TITLE, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                Application.Exit()
                Exit Sub
            End If
            ' Set only after ownership is gained, so Finally releases only a mutex this instance
            ' actually holds.
            blnRet = True

            ' These calls must come before the first form is created.
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            'プログラムID（初期処理内でセットが必要）
            gstrPgID = C_PG_ID

            '初期処理メソッド
            If FK01_Initialize(True, strInitMsg) <> 0 Then
                ' Exit Sub still runs Finally, which shows strInitMsg if initialisation filled it
                ' in.
                Exit Sub
            End If
            '操作ログ
            FK01_WriteOpeLog("起動", "")

            Dim FRM As New OrderImportForm

            ' If the form's DialogResult is already Abort right after construction, the form is
            ' disposed without being shown.
            If FRM.DialogResult <> Windows.Forms.DialogResult.Abort Then
                Windows.Forms.Application.Run(FRM)
            Else
                Call FRM.Dispose()
            End If

            ' Reached only after the form closes normally; early exits and exceptions skip it.
            FK01_Finalize()

        Catch ex As Exception
            ' StackTrace(ex) frame 0 is the method where the exception was thrown, not Main.
            Dim sf As StackFrame = New StackTrace(ex).GetFrame(0)
            strInitMsg = ex.Message & vbCrLf & vbCrLf & _
                         sf.GetMethod().ToString

        Finally
            If strInitMsg <> "" Then
                MessageBox.Show(strInitMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If blnRet = True Then
                'Mutexを解放する
                m_mutex.ReleaseMutex()
            End If

        End Try
    End Sub

End Module

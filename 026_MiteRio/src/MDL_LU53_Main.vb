' Starts the program: refuses a second running copy through a named mutex, runs FK01
' initialisation and logs the start, shows FRM_LU53_001 unless it reports Abort, then calls
' FK01_Finalize. Any error text collected in PG_ErrMsg is shown in the Finally block, which also
' releases the mutex only when this process owns it.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports VBReport

Module MDL_LU53_Main

    Public Const C_MSGBOX_TITLE As String = "売上内訳表"
    Public Const ProgramId As String = "LU53"

    Private m_mutex As System.Threading.Mutex

    Public m_Joken As New SalesBreakdownData.Joken
    Public m_frmSyori As FRM_COM09_001 = Nothing
    Sub Main()
        Dim PG_ErrMsg As String = "" '例外エラー時のメッセージ
        Dim m_Start As Boolean = False
        Try
            ' The mutex name is the full exe path with backslashes removed, since a mutex name may
            ' contain none outside a Global\ or Local\ prefix; copies run from different folders
            ' therefore use different mutexes.
            Dim strPath = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_Start = False

            '二重起動チェック
            m_mutex = New System.Threading.Mutex(False, strPath)
            ' WaitOne(0) returns at once; False means another process already holds a mutex of
            ' this name.
            If Not m_mutex.WaitOne(0, False) Then
                m_Start = False
                'すでに起動していると判断する
                MessageBox.Show("このアプリケーションを複数起動することはできません", _
                                 C_MSGBOX_TITLE, _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Exclamation)
                Application.Exit()
                Exit Sub
            End If

            ' Set only once the mutex is owned, so the Finally block never releases a mutex this
            ' process does not hold.
            m_Start = True
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            'FK01・FK02 初期処理 
            FK01.gstrPgID = ProgramId
            If FK01.FK01_Initialize(True, PG_ErrMsg) <> 0 Then
                Exit Sub
            End If

            FK01.FK01_WriteOpeLog("起動", "")

            Using frm As New FRM_LU53_001
                If frm.DialogResult = System.Windows.Forms.DialogResult.Abort Then
                Else
                    Application.Run(frm)
                End If
            End Using

            '終了処理 
            FK01.FK01_Finalize()
        Catch exp As Exception
            PG_ErrMsg = exp.Message & vbCrLf & vbCrLf & New StackTrace(exp).GetFrame(0).GetMethod.ToString
        Finally
            If PG_ErrMsg <> "" Then
                MessageBox.Show(PG_ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If m_Start Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub
End Module

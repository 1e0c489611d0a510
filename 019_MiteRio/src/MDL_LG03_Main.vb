' Entry point that stops a second copy from running, then initializes the shared environment,
' writes a start log entry, runs the main form and finalizes. Control passes from a named-mutex
' check, to FK01_Initialize, to the form's message loop, to FK01_Finalize. Any exception's message
' is shown from the Finally block, and the mutex is released only when this process acquired it.
' The module also holds status labels, a shared condition object and display colors.
Option Strict On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports MiteRio.UnitReportData

Module MDL_LG03_Main

    ' 定数
    Public Const C_MSGBOX_TITLE As String = "貸出機材確認表"
    ''' <summary>
    ''' Copied into gstrPgID before FK01_Initialize is called, so the program id is already set when
    ''' initialization runs.
    ''' </summary>
    Public Const C_PG_ID As String = "LG03"

    '   受注ステータス
    Public Const C_STATUS_JYU_MITU As String = "見積"
    Public Const C_STATUS_JYU_YOYAKU As String = "予約"
    Public Const C_STATUS_JYU_ZAN As String = "受注残"
    Public Const C_STATUS_JYU_SUMI As String = "出荷済"
    Public Const C_STATUS_JYU_KOKAN As String = "交換済"
    Public Const C_STATUS_JYU_HENSUMI As String = "返却済"
    '   発注ステータス
    Public Const C_STATUS_HTU_YOYAKU As String = "発注予"
    Public Const C_STATUS_HTU_ZAN As String = "発注残"
    Public Const C_STATUS_HTU_SUMI As String = "仕入済"
    '   修理ステータス
    Public Const C_STATUS_SYR_YOYAKU As String = "修理予"
    Public Const C_STATUS_SYR_TYU As String = "修理中"
    Public Const C_STATUS_SYR_MENTE As String = "ﾒﾝﾃ中"
    Public Const C_STATUS_SYR_SUMI As String = "修理済"


    ' 変数
    Public m_Joken As Joken = New Joken
    Public m_frmSyori As FRM_COM09_001 = Nothing

    '   2022.10
    '   任意項目見直し対応 再集計表示時の色を保持
    Public m_colorMitumori As System.Drawing.Color = System.Drawing.Color.Aqua
    ''' <summary>
    ''' These are Public fields rather than constants, so code can replace the defaults at run time
    ''' and every reader in the process sees the new value.
    ''' </summary>
    Public m_colorJyuYoyaku As System.Drawing.Color = System.Drawing.Color.SandyBrown
    Public m_colorJyuZan As System.Drawing.Color = System.Drawing.Color.Pink
    Public m_colorJyuSumi As System.Drawing.Color = System.Drawing.Color.Gold
    Public m_colorKokan As System.Drawing.Color = System.Drawing.Color.Cyan
    Public m_colorHenSumi As System.Drawing.Color = System.Drawing.Color.LightBlue
    Public m_colorSyuri As System.Drawing.Color = System.Drawing.Color.Tan

    Public m_colorHtuYoyaku As System.Drawing.Color = System.Drawing.Color.Cornsilk
    Public m_colorHtuZan As System.Drawing.Color = System.Drawing.Color.CornflowerBlue
    Public m_colorHtuSumi As System.Drawing.Color = System.Drawing.Color.DarkKhaki

    '---------------------------------------------------------------------------
    '   多重起動の排他チェックに使用
    '---------------------------------------------------------------------------
    Private m_mutex As System.Threading.Mutex


    '----------------------------------------------------------------------
    '処理名  ：メイン処理
    '----------------------------------------------------------------------
    Sub Main()

        Dim strExMsg As String = ""
        '-----------------------------------------------------------------------
        '   多重起動の排他チェックに使用
        '-----------------------------------------------------------------------
        Dim b_mutexFlg As Boolean
        Dim strMutexKey As String
        Try
            b_mutexFlg = False

            ' The key comes from the executable's folder and name with backslashes removed,
            ' because a backslash in a mutex name separates a namespace prefix. For example,
            ' folder C:\Tools and assembly X give "C:ToolsX.exe". Copies in different folders
            ' therefore get different keys.
            strMutexKey = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")

            m_mutex = New System.Threading.Mutex(False, strMutexKey)
            ' A zero timeout tests ownership without blocking. False means another process already
            ' holds the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                '-----------------------------------------------------------------------
                b_mutexFlg = False

                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' No message loop is running yet, so execution falls through to Finally. There the
                ' flag is still False, so no release is attempted.
                Application.Exit()
            Else
                '-----------------------------------------------------------------------
                b_mutexFlg = True

                ' Must run before any form is created to take effect.
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                ' 2022.02
                '---------------------------------------------------------------------------
                '   初期処理
                '---------------------------------------------------------------------------
                gstrPgID = C_PG_ID
                If FK01_Initialize(True, strExMsg) <> 0 Then
                    Exit Sub
                End If

                FK01_WriteOpeLog("起動", "")

                Using oFrmBase As RentalEquipmentCheckForm = New RentalEquipmentCheckForm

                    ' If the form's constructor left DialogResult at Abort, the loop is skipped
                    ' and Using still disposes the form.
                    If oFrmBase.DialogResult <> DialogResult.Abort Then
                        Application.Run(oFrmBase)
                    End If
                End Using

                '   2022.02
                '---------------------------------------------------------------------------
                '   終了処理
                '---------------------------------------------------------------------------
                FK01_Finalize()
            End If


        Catch ex As Exception
            Dim st As StackFrame

            ' Frame 0 is where the exception was thrown, so the message names that method.
            st = New StackTrace(ex).GetFrame(0)
            strExMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ToString

        Finally
            '-----------------------------------------------------------------------
            '   多重起動の排他チェックに使用
            '-----------------------------------------------------------------------
            If strExMsg <> "" Then
                MessageBox.Show(strExMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' ReleaseMutex throws if the calling thread does not own the mutex, hence the flag
            ' guard.
            If b_mutexFlg = True Then
                m_mutex.ReleaseMutex()
            End If

        End Try
    End Sub

End Module

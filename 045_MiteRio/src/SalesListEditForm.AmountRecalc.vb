' Recalculates consumption tax for one sales detail record held in m_UriMei, and stores each
' result through a single setter that works by field name. SpdInput_On_Kin taxes the main line's
' amount. For rate-type guarantees it also derives the guarantee amount, writes it to the spread
' grid and the record, and, when the grid cell changed, calls SpdInput_On_HosyoKin to re-tax the
' guarantee line. SpdInput_On_KihonKin runs the same tax step for the basic-fee line. Each method
' reads an amount and a rate, calls FK23Uri.AutoCalc_LineZei, and stores the non-taxable and
' taxable tax through SetUrimeiListValue, which marks the record as changed. Errors are caught
' inside each method and shown in a message box, not rethrown.
Option Explicit On
Option Strict On

Imports FarPoint.Win
Imports FarPoint.Win.Spread

Partial Public Class SalesListEditForm
    Inherits BaseEditForm

    '------------------------------------------------------------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------------------------------------------------------------
    '   変数宣言
    '------------------------------------------------------------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------------------------------------------------------------
    '//ｲﾍﾞﾝﾄ処理
    '------------------------------------------------------------------------------------------------------------------------------------------
    '*****************************************************************************************
    '   機能： 金額計算し、Spreadに設定する
    '   備考：
    '   
    '   引数： PI_FirstRow  --> 対象レコードの行№           
    '   
    '   戻値： 無し
    '*****************************************************************************************
    Private Sub SpdInput_On_Kin(ByVal PI_FirstRow As Integer)
        ' An empty wErrMsg means success; the Finally block shows a message box only when the
        ' Catch block has filled it.
        Dim wErrMsg As String = ""          '//ｴﾗｰ
        ' Starts False and is handed to SpdComm.SetCellValue_Decimal; only when it comes back True
        ' is the guarantee line's tax recalculated.
        Dim wHenkoFl As Boolean = False
        Dim wKin As Decimal                 '//金額
        Dim wZeiOff As Decimal              '//消費税【非課税】
        Dim wZei As Decimal                 '//消費税【課税】
        Dim wHosyoKin As Decimal            '//保証金額

        Try
            ' The amount is read from the stored record rather than from the grid, so a newly
            ' entered amount must already be in m_UriMei before this method is called.
            wKin = m_UriMei(PI_FirstRow).UriBd.KIN
            With m_UriMei(PI_FirstRow)
                ' The header's TAX_PROC_FL and M32_TAX_HSU_FL, together with the line's own
                ' ZEIRIT, decide the split; the non-taxable and taxable parts come back in wZeiOff
                ' and wZei.
                Call FK23Uri.AutoCalc_LineZei(wKin, .UriHd.TAX_PROC_FL, .UriHd.M32_TAX_HSU_FL, .UriBd.ZEIRIT, _
                                              wZeiOff, wZei)
            End With

            ' Each SetUrimeiListValue call catches and reports its own errors, so a failed store
            ' does not stop the later steps of this method.
            SetUrimeiListValue(PI_FirstRow, "ZEIOFF", wZeiOff)     '   List値設定
            SetUrimeiListValue(PI_FirstRow, "ZEI", wZei)           '   List値設定
            ' Only under the GyoSoto processing flag is the line tax also copied into IKKATUZEI;
            ' under any other flag IKKATUZEI keeps whatever value it already had.
            If m_UriMei(PI_FirstRow).UriHd.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                SetUrimeiListValue(PI_FirstRow, "IKKATUZEI", wZei) '   List値設定
            End If
            ' The guarantee amount is derived only for the rate (TeiRitu) guarantee type. For a
            ' fixed-amount type, the grid cell and HOSYO_KIN are left unchanged.
            If m_UriMei(PI_FirstRow).UriBd.Hin_HOSYO_TYPE_FL = genmHosyoTypeFl.TeiRitu Then
                '//品種の保証タイプが発生の場合、保証金額を算出-----------------------------------
                With m_UriMei(PI_FirstRow)
                    ' The guarantee amount is derived from the main amount wKin together with
                    ' DENKU_CD, HIN_SYU_BNR and Hin_HOSYO_RITU, with the header's M32_TAX_HSU_FL
                    ' cast to genmKngHsuFl for the call.
                    Call FK23Uri.AutoCalc_HosyoKin(.UriBd.DENKU_CD, .UriBd.HIN_SYU_BNR, wKin, _
                                                   .UriBd.Hin_HOSYO_RITU, CType(.UriHd.M32_TAX_HSU_FL, genmKngHsuFl), _
                                                   wHosyoKin)
                End With
                '//保証金額を画面表示-------------------------------------------------------------
                Call SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + SpdInfo_Dan(FieldId.HOSYO_KIN), SpdInfo_Retu(FieldId.HOSYO_KIN), wHosyoKin, wHenkoFl)
                '//List値設定---------------------------------------------------------------------
                Call SetUrimeiListValue(PI_FirstRow, "HOSYO_KIN", wHosyoKin)
                ' PI_FirstRow serves both as the index into m_UriMei and as the base grid row,
                ' where SpdInfo_Dan adds the field's row offset and SpdInfo_Retu gives its column.
                ' HOSYO_KIN reaches the record only when HosyoLine.ExistLine is True, so the
                ' follow-up tax step sees the new amount only in that case.
                If wHenkoFl Then
                    ' Re-taxes the guarantee line only when the grid reported a change, so an
                    ' unchanged guarantee amount leaves HOSYO_ZEI and HOSYO_ZEIOFF as they were.
                    Call SpdInput_On_HosyoKin(PI_FirstRow)
                End If
            End If

        Catch ex As Exception
            ' Frame 0 of a stack trace built here is this method itself, so the message names the
            ' type and method where the error was caught.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            wErrMsg = ex.Message + vbCrLf + vbCrLf + _
                      sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                      sf.GetMethod().Name

        Finally
            '-------------------------------------------------------------------------------------
            '//戻し値
            '-------------------------------------------------------------------------------------
            If wErrMsg <> "" Then
                ' The exception is shown here and not rethrown, so the caller carries on as if the
                ' call had completed.
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    '*****************************************************************************************
    '   機能： 基本料金情報  金額計算し、Listに設定する
    '   備考：
    '   
    '   引数： PI_FirstRow  --> 対象レコードの行№           
    '   
    '   戻値： 無し
    '*****************************************************************************************
    Private Sub SpdInput_On_KihonKin(ByVal PI_FirstRow As Integer)
        Dim wErrMsg As String = ""          '//ｴﾗｰ
        Dim wZeiOff As Decimal              '//消費税【非課税】
        Dim wZei As Decimal                 '//消費税【課税】

        Try
            ' The basic-fee line is taxed on its own KIN and its own ZEIRIT, independently of the
            ' main line's amount and rate.
            Dim wKin As Decimal = m_UriMei(PI_FirstRow).UriBd.KihonLine.KIN      '//金額
            With m_UriMei(PI_FirstRow)
                Call FK23Uri.AutoCalc_LineZei(wKin, .UriHd.TAX_PROC_FL, .UriHd.M32_TAX_HSU_FL, .UriBd.KihonLine.ZEIRIT, _
                                              wZeiOff, wZei)
            End With

            ' SetUrimeiListValue ignores KIHON_ keys when KihonLine.ExistLine is False. For a
            ' record with no basic-fee line, the computed tax is therefore discarded, yet HenkoAri
            ' is still raised.
            SetUrimeiListValue(PI_FirstRow, "KIHON_ZEIOFF", wZeiOff)     '   List値設定
            SetUrimeiListValue(PI_FirstRow, "KIHON_ZEI", wZei)           '   List値設定
            ' As on the main line, the tax is mirrored into the lump-sum field only under GyoSoto.
            If m_UriMei(PI_FirstRow).UriHd.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                SetUrimeiListValue(PI_FirstRow, "KIHON_IKKATUZEI", wZei) '   List値設定
            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            wErrMsg = ex.Message + vbCrLf + vbCrLf + _
                      sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                      sf.GetMethod().Name

        Finally
            '-------------------------------------------------------------------------------------
            '//戻し値
            '-------------------------------------------------------------------------------------
            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '*****************************************************************************************
    '   機能： 保証金額  金額計算し、Listに設定する
    '   備考：
    '   
    '   引数： PI_FirstRow  --> 対象レコードの行№           
    '   
    '   戻値： 無し
    '*****************************************************************************************
    Private Sub SpdInput_On_HosyoKin(ByVal PI_FirstRow As Integer)
        Dim wErrMsg As String = ""          '//ｴﾗｰ
        Dim wZeiOff As Decimal              '//消費税【非課税】
        Dim wZei As Decimal                 '//消費税【課税】

        Try
            ' When reached from SpdInput_On_Kin, this reads back the guarantee amount that was
            ' just stored, so that line's tax follows the new amount.
            Dim wKin As Decimal = m_UriMei(PI_FirstRow).UriBd.HosyoLine.KIN      '//金額
            With m_UriMei(PI_FirstRow)
                Call FK23Uri.AutoCalc_LineZei(wKin, .UriHd.TAX_PROC_FL, .UriHd.M32_TAX_HSU_FL, .UriBd.HosyoLine.ZEIRIT, _
                                              wZeiOff, wZei)
            End With

            ' These stores take effect only when HosyoLine.ExistLine is True; otherwise the
            ' computed values are dropped without any message.
            SetUrimeiListValue(PI_FirstRow, "HOSYO_ZEIOFF", wZeiOff)     '   List値設定
            SetUrimeiListValue(PI_FirstRow, "HOSYO_ZEI", wZei)           '   List値設定
            If m_UriMei(PI_FirstRow).UriHd.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                SetUrimeiListValue(PI_FirstRow, "HOSYO_IKKATUZEI", wZei) '   List値設定
            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            wErrMsg = ex.Message + vbCrLf + vbCrLf + _
                      sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                      sf.GetMethod().Name

        Finally
            '-------------------------------------------------------------------------------------
            '//戻し値
            '-------------------------------------------------------------------------------------
            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    '   売上ListへのValue設定　共通処理
    '   ・フィールド名指定の為、Value型はObject型とし、入力型に合致したList
    '     フィールドへSetを行う。
    '-------------------------------------------------------------------------------
    Private Sub SetUrimeiListValue(ByVal PI_index As Integer, ByVal PI_FieldNm As String, ByVal value As Object)

        ' Besides exception text, wErrMsg also carries the unknown-field message from Case Else,
        ' and the same Finally block displays either one.
        Dim wErrMsg As String = ""          '//ｴﾗｰ

        Try
            ' The record is read into a local, edited, and stored back at the same index at the
            ' end of the Try block.
            Dim wUriMei As gtypUriMei = m_UriMei(PI_index)
            With wUriMei
                ' HenkoAri is raised before the field name is checked. Every call therefore marks
                ' the record changed, including a call with an unknown name or a sub-line key
                ' ignored because its line is absent.
                .HenkoAri = True 'データグリッドの更新ボタンを押した金額項目変更フラグ

                ' Names must match a Case label as written. The value is converted to the target
                ' field's type with CStr, CDec, CInt or CType, and a value that cannot be
                ' converted throws, which skips the store back into m_UriMei.
                Select Case PI_FieldNm
                    Case "GENBA_CD"                   '//現場CD
                        .UriHd.GENBA_CD = CStr(value)
                    Case "GENBA_NM1"                  '//現場名１
                        .UriHd.GENBA_NM1 = CStr(value)
                    Case "GENBA_NM2"                  '//現場名２
                        .UriHd.GENBA_NM2 = CStr(value)
                    Case "DEN_YMD"                    '//伝票日付
                        .UriHd.DEN_YMD = CStr(value)
                    Case "SIME_YMD"                   '//売上日付
                        ' These three dates pass through Com06_DDto99 before storage, whereas
                        ' DEN_YMD is stored exactly as given.
                        .UriHd.SIME_YMD = Com06_DDto99(CStr(value))
                    Case "SETL_YMD"                   '//締日付
                        .UriHd.SETL_YMD = Com06_DDto99(CStr(value))
                    Case "MON_SIMYMD"                 '//月締日付
                        .UriHd.MON_SIMYMD = Com06_DDto99(CStr(value))
                    Case "HIN_NM"                     '//品名
                        .UriBd.HIN_NM1 = CStr(value)
                    Case "HIN_SYU_RM"                 '//品種
                        .UriBd.HIN_SYU_RM = CStr(value)
                    Case "HIN_SYU_CD"                 '//品種コード
                        .UriBd.HIN_SYU_CD = CStr(value)
                    Case "HIN_SYU_BNR"                '//品種番
                        .UriBd.HIN_SYU_BNR = CType(value, genmHinSyuBnr)
                    Case "OFF_YMD"                    '//オフハイヤー
                        ' Passing Nothing empties both the text and its list, keeping the two
                        ' fields consistent.
                        If value Is Nothing Then
                            .UriBd.OFF_YMD = ""
                            .UriBd.OFF_YMD_Lst.Clear()
                        Else
                            '//@C131 List自動設定(オフハイヤー)
                            .UriBd.OFF_YMD = CStr(value)
                            .UriBd.OFF_YMD_Lst.Clear()
                            ' The list is rebuilt from the string with a single space as the
                            ' separator, so OFF_YMD and OFF_YMD_Lst always describe the same
                            ' dates.
                            .UriBd.OFF_YMD_Lst = Com06_StrToList(CStr(value), " ")
                        End If
                    Case "KIKAN_FROM"                 '//期間FROM
                        .UriBd.KIKAN_FROM = CStr(value)
                    Case "KIKAN_TO"                   '//期間TO
                        .UriBd.KIKAN_TO = CStr(value)
                    Case "TUKISU"                     '//月数（保証料がある場合は月数、保証の年数）
                        .UriBd.TUKISU = CDec(value)
                    Case "NISSU"                      '//日数
                        .UriBd.NISSU = CDec(value)
                        ' The day count is also copied to the basic-fee line, without checking
                        ' KihonLine.ExistLine, unlike the KIHON_ keys below.
                        .UriBd.KihonLine.NISSU = CDec(value)
                    Case "TANKA"                      '//単価
                        .UriBd.TANKA = CDec(value)
                    Case "KIN"                        '//金額
                        .UriBd.KIN = CDec(value)
                    Case "ZEIOFF"                     '//消費税【非課税】
                        .UriBd.ZEIOFF = CDec(value)
                    Case "ZEI"                        '//消費税
                        .UriBd.ZEI = CDec(value)
                    Case "IKKATUZEI"                  '//一括消費税
                        .UriBd.IKKATUZEI = CDec(value)
                    Case "GENKA"                      '//原価金額
                        .UriBd.GENKA = CDec(value)
                        ' One cost value fills both GENKA and GEN_ZEIOFF, so the two stay equal
                        ' after every GENKA store.
                        .UriBd.GEN_ZEIOFF = CDec(value)
                    Case "GEN_ZEI"                    '//原価消費税額
                        .UriBd.GEN_ZEI = CDec(value)
                    Case "BIKOU"                      '//備考
                        .UriBd.BIKOU = CStr(value)
                    Case "TUKITANKA_KOTEI_FL"         '//月単価固定フラグ
                        .UriBd.TUKITANKA_KOTEI_FL = CInt(value)
                    Case "OutouYmd_addOffYmd"         '//応答日付(契約書KEY)
                        .UriBd.OutouYmd_addOffYmd = CStr(value)
                    Case "KirikaeYmd_addOffYmd"       '//切替日付(契約書KEY)
                        .UriBd.KirikaeYmd_addOffYmd = CStr(value)
                        '//------------------------------------------------------------
                        '// 基本料金
                        '//------------------------------------------------------------
                    Case "KIHON_TANKA"             '//単価
                        ' Basic-fee keys are silently ignored when the record has no basic-fee
                        ' line; no error message results, unlike an unknown name.
                        If .UriBd.KihonLine.ExistLine = True Then
                            .UriBd.KihonLine.TANKA = CDec(value)
                        End If
                    Case "KIHON_KIN"               '//金額
                        If .UriBd.KihonLine.ExistLine = True Then
                            .UriBd.KihonLine.KIN = CDec(value)
                        End If
                    Case "KIHON_ZEIOFF"            '//消費税【非課税】
                        If .UriBd.KihonLine.ExistLine = True Then
                            .UriBd.KihonLine.ZEIOFF = CDec(value)
                        End If
                    Case "KIHON_ZEI"               '//消費税
                        If .UriBd.KihonLine.ExistLine = True Then
                            .UriBd.KihonLine.ZEI = CDec(value)
                        End If
                    Case "KIHON_IKKATUZEI"         '//一括消費税
                        If .UriBd.KihonLine.ExistLine = True Then
                            .UriBd.KihonLine.IKKATUZEI = CDec(value)
                        End If
                        '//------------------------------------------------------------
                        '// 保証料
                        '//------------------------------------------------------------
                    Case "HOSYO_TANKA"             '//単価
                        ' Guarantee keys follow the same rule: without a guarantee line the value
                        ' is dropped without a message.
                        If .UriBd.HosyoLine.ExistLine = True Then
                            .UriBd.HosyoLine.TANKA = CDec(value)
                        End If
                    Case "HOSYO_KIN"               '//金額
                        If .UriBd.HosyoLine.ExistLine = True Then
                            .UriBd.HosyoLine.KIN = CDec(value)
                        End If
                    Case "HOSYO_ZEIOFF"            '//消費税【非課税】
                        If .UriBd.HosyoLine.ExistLine = True Then
                            .UriBd.HosyoLine.ZEIOFF = CDec(value)
                        End If
                    Case "HOSYO_ZEI"               '//消費税
                        If .UriBd.HosyoLine.ExistLine = True Then
                            .UriBd.HosyoLine.ZEI = CDec(value)
                        End If
                    Case "HOSYO_IKKATUZEI"         '//一括消費税
                        If .UriBd.HosyoLine.ExistLine = True Then
                            .UriBd.HosyoLine.IKKATUZEI = CDec(value)
                        End If
                    Case "HOSYO_GENKA"             '//原価金額
                        If .UriBd.HosyoLine.ExistLine = True Then
                            ' As on the main line, the guarantee cost fills both GENKA and
                            ' GEN_ZEIOFF.
                            .UriBd.HosyoLine.GENKA = CDec(value)
                            .UriBd.HosyoLine.GEN_ZEIOFF = CDec(value)
                        End If
                    Case "HOSYO_GEN_ZEI"           '//原価消費税額
                        If .UriBd.HosyoLine.ExistLine = True Then
                            .UriBd.HosyoLine.GEN_ZEI = CDec(value)
                        End If
                    Case "HOSYO_KIKAN_FROM"        '//保証期間FROM
                        If .UriBd.HosyoLine.ExistLine = True Then
                            .UriBd.HosyoLine.KIKAN_FROM = CStr(value)
                        End If
                    Case "HOSYO_KIKAN_TO"          '//保証期間TO
                        If .UriBd.HosyoLine.ExistLine = True Then
                            .UriBd.HosyoLine.KIKAN_TO = CStr(value)
                        End If
                    Case "HOSYO_NISSU"             '//保証日数
                        If .UriBd.HosyoLine.ExistLine = True Then
                            .UriBd.HosyoLine.NISSU = CDec(value)
                        End If

                    Case Else                         '//ここに来たら定義していないフィールド名なので、エラー
                        ' No field is changed on this path, but the record is still stored back
                        ' with HenkoAri set before the message box appears.
                        wErrMsg = "定義されていないフィールド名が指定されました。　SetUrimeiListValue()"
                End Select
            End With
            ' Storing the local copy back is what puts the edits into m_UriMei; this step runs
            ' only when no exception occurred above it.
            m_UriMei(PI_index) = wUriMei

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            wErrMsg = ex.Message + vbCrLf + vbCrLf + _
                      sf.GetMethod().ReflectedType.ToString + vbCrLf + _
                      sf.GetMethod().Name

        Finally
            '-------------------------------------------------------------------------------------
            '//戻し値
            '-------------------------------------------------------------------------------------
            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


End Class

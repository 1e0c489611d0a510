' Turns imported DataRows into order body structures, writes the collected order slips, and
' bulk-deletes order slips that match the current search conditions. The three
' SetJyuBdStructForAdd_ functions fill one body line each: a discount line, an expense line and a
' text-only line. Amount and tax errors go into m_ImpErrLst under the row's RowIdxInTxtFile and do
' not stop the line from being built. DataDeleteJyu first runs the SQL from MakeSqlJyuSyukka_Check
' to find matching slips with shipping history, then deletes each slip inside one transaction. All
' of these share ImportCommon.g_clsJyu, and both the shipping check and GetDenpyoLst read the same
' m_Joken conditions. Return codes are common to the functions: -255 for an exception or an early
' exit, 0 for success, -50 for recorded data errors and 100 for a user cancel.
Imports System.Text

Namespace MiteRio
Partial Module ImportJyuHelpers
    ''' <summary>
    ''' Builds a discount body line from one import row: copies codes, quantity and price, takes or
    ''' computes the amount, then computes line tax from the header's flags and start date.
    ''' </summary>
    Private Function SetJyuBdStructForAdd_Nebiki(ByRef PO_ImpData As DataRow, ByRef PO_HdStruct As CLS_D06_Jyu.gtypJyuHd, ByRef PO_BdStruct As CLS_D06_Jyu.gtypJyuBd, ByVal PI_BodySeq As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim strHenkYmd As String = ""
        Dim blnCalcError As Boolean = False
        Dim decHosyoNissuNasi As Decimal = CDec(0)

        ' The Catch block never sets the return value, so an exception leaves -255 with the
        ' message, method and type in PO_ErrMsg.
        SetJyuBdStructForAdd_Nebiki = -255

        Try
            PO_ErrMsg = ""

            ' Clears the struct first, so any field not set below keeps whatever Initialize gives
            ' it, including TANKA_HIWARI, TUKISU, NISSU and HOSYO_NISSU, which feed the amount
            ' calculation.
            PO_BdStruct.Initialize()

            'データセット
            PO_BdStruct.DelChk = False
            ' The line sequence and the line number both take the caller's body sequence, so each
            ' row's position is set by the order in which the caller passes rows.
            PO_BdStruct.JMEI_SEQ = PI_BodySeq   'マシンで自動採番
            PO_BdStruct.LINE_NO = PI_BodySeq
            PO_BdStruct.DENKU_CD = PO_ImpData.Item("DENKU_CD").ToString.Trim
            PO_BdStruct.SYUKKA_FL = Definitions.genmSyukkaFl.Mi
            PO_BdStruct.HIN_CD = PO_ImpData.Item("HIN_CD").ToString.Trim
            PO_BdStruct.HIN_NM1 = PO_ImpData.Item("HIN_NM1").ToString
            PO_BdStruct.KIKAKU = ""
            ' A negative HinLstIdx means the row has no entry in g_HinLst. In that case, or when
            ' the item's ZAIKO_YOUHI is not Need, SOUKO_CD keeps its initialized value.
            If CInt(PO_ImpData.Item("HinLstIdx")) >= 0 Then
                If ImportCommon.g_HinLst(CInt(PO_ImpData.Item("HinLstIdx"))).HinMst.ZAIKO_YOUHI = Definitions.genmZaikoYouhi.Need Then
                    PO_BdStruct.SOUKO_CD = PO_ImpData.Item("SOUKO_CD").ToString.Trim
                End If
            End If
            PO_BdStruct.SUR = CDec(PO_ImpData.Item("SUR"))
            PO_BdStruct.TANI_NM = PO_ImpData.Item("TANI_NM").ToString.Trim
            PO_BdStruct.HIN_SYU_CD = PO_ImpData.Item("HIN_SYU_CD").ToString

            ' The loop compares trimmed codes and never breaks. If two entries match, the last one
            ' sets HIN_SYU_BNR; if none match, it stays as initialized.
            For i As Integer = 0 To ImportCommon.g_HinSyuLst.Count - 1
                If PO_BdStruct.HIN_SYU_CD.Trim = ImportCommon.g_HinSyuLst(i).HinSyuCd.Trim Then
                    PO_BdStruct.HIN_SYU_BNR = ImportCommon.g_HinSyuLst(i).HinSyuMst.HIN_SYU_BNR
                End If
            Next

            PO_BdStruct.TANKA = CDec(PO_ImpData.Item("TANKA"))

            ' A KIN column chosen in the import layout is taken as given; otherwise the amount
            ' comes from FK22_AutoCalc_Kin_Jyu using the item category and the header's rounding
            ' flag.
            If ImportCommon.IsKoumokuSelected("KIN") = True Then
                PO_BdStruct.KIN = CDec(PO_ImpData.Item("KIN"))
            Else
                ' decHosyoNissuNasi is always 0 here.
                If AmountCalculator.FK22_AutoCalc_Kin_Jyu(PO_BdStruct.DENKU_CD,
                                              PO_BdStruct.HIN_SYU_BNR,
                                              PO_BdStruct.SUR,
                                              PO_BdStruct.TANKA,
                                              PO_BdStruct.TANKA_HIWARI,
                                              PO_BdStruct.TUKISU,
                                              PO_BdStruct.NISSU,
                                              decHosyoNissuNasi,
                                              PO_BdStruct.HOSYO_NISSU,
                                              PO_HdStruct.M32_KNG_HSU_FL,
                                              PO_BdStruct.KIN,
                                              PO_ErrMsg) <> 0 Then
                    ' The error is logged against the source text row and the function carries on,
                    ' so tax is still calculated and the -50 is reported only at the end.
                    Call ImportCommon.AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("RowIdxInTxtFile")), PO_ErrMsg)
                    blnCalcError = True
                End If
            End If

            PO_BdStruct.BIKOU = PO_ImpData.Item("BIKOU").ToString.Trim
            PO_BdStruct.ODOMETER_START = 0
            PO_BdStruct.CHECK_MK = CInt(PO_ImpData.Item("CHECK_MK"))
            PO_BdStruct.KAZEI_CD = PO_ImpData.Item("KAZEI_CD").ToString

            ' The tax rate is looked up as of the header's START_YMD, so every line of a slip uses
            ' the rate in force on that date.
            strHenkYmd = PO_HdStruct.START_YMD
            PO_BdStruct.ZEIRIT = TaxRateLookup.FK14_GetZeirit(ImportCommon.g_KazeiAll, PO_BdStruct.KAZEI_CD, strHenkYmd)
            ' Line tax is derived from KIN together with the header's tax processing and rounding
            ' flags; the results fill ZEIOFF and ZEI.
            If AmountCalculator.FK22_AutoCalc_LineZei(PO_BdStruct.KIN,
                                     PO_HdStruct.TAX_PROC_FL,
                                     PO_HdStruct.M32_TAX_HSU_FL,
                                     PO_BdStruct.ZEIRIT,
                                     PO_BdStruct.ZEIOFF,
                                     PO_BdStruct.ZEI,
                                     PO_ErrMsg) <> 0 Then
                Call ImportCommon.AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("RowIdxInTxtFile")), PO_ErrMsg)
                blnCalcError = True
            End If
            ' IKKATUZEI is always zero for a body line built here.
            PO_BdStruct.IKKATUZEI = CDec(0)

            PO_BdStruct.INPMAN = InputScreen.gstrInpMan

            PO_BdStruct.KousinSiji = OrderData.enmKouSiji.Add

            ' The function returns -50 if either calculation failed, and 0 otherwise. In both
            ' cases the struct is filled and marked for Add.
            If blnCalcError = True Then
                SetJyuBdStructForAdd_Nebiki = -50
            Else
                SetJyuBdStructForAdd_Nebiki = 0
            End If

        Catch ex As Exception
            ' Frame 0 is this method, so the message names this function and its declaring type
            ' after the exception text.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Builds an expense body line the same way as the discount version, with two differences: it
    ''' never sets SOUKO_CD, and it copies SIRSK_CD from the row.
    ''' </summary>
    Private Function SetJyuBdStructForAdd_Keihi(ByRef PO_ImpData As DataRow, ByRef PO_HdStruct As CLS_D06_Jyu.gtypJyuHd, ByRef PO_BdStruct As CLS_D06_Jyu.gtypJyuBd, ByVal PI_BodySeq As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim strHenkYmd As String = ""
        Dim blnCalcError As Boolean = False
        Dim decHosyoNissuNasi As Decimal = CDec(0)

        ' An exception leaves this -255, because the Catch block only fills PO_ErrMsg.
        SetJyuBdStructForAdd_Keihi = -255

        Try
            PO_ErrMsg = ""

            PO_BdStruct.Initialize()

            'データセット
            PO_BdStruct.DelChk = False
            PO_BdStruct.JMEI_SEQ = PI_BodySeq   'マシンで自動採番
            PO_BdStruct.LINE_NO = PI_BodySeq
            PO_BdStruct.DENKU_CD = PO_ImpData.Item("DENKU_CD").ToString.Trim
            PO_BdStruct.SYUKKA_FL = Definitions.genmSyukkaFl.Mi
            PO_BdStruct.HIN_CD = PO_ImpData.Item("HIN_CD").ToString.Trim
            PO_BdStruct.HIN_NM1 = PO_ImpData.Item("HIN_NM1").ToString
            PO_BdStruct.KIKAKU = ""
            PO_BdStruct.SUR = CDec(PO_ImpData.Item("SUR"))
            PO_BdStruct.TANI_NM = PO_ImpData.Item("TANI_NM").ToString.Trim
            PO_BdStruct.HIN_SYU_CD = PO_ImpData.Item("HIN_SYU_CD").ToString

            ' The last matching trimmed code wins; with no match, HIN_SYU_BNR keeps its
            ' initialized value.
            For i As Integer = 0 To ImportCommon.g_HinSyuLst.Count - 1
                If PO_BdStruct.HIN_SYU_CD.Trim = ImportCommon.g_HinSyuLst(i).HinSyuCd.Trim Then
                    PO_BdStruct.HIN_SYU_BNR = ImportCommon.g_HinSyuLst(i).HinSyuMst.HIN_SYU_BNR
                End If
            Next

            PO_BdStruct.TANKA = CDec(PO_ImpData.Item("TANKA"))

            ' The amount is taken from the file only when KIN is a chosen column; otherwise it is
            ' computed, and a failure is logged per row without stopping.
            If ImportCommon.IsKoumokuSelected("KIN") = True Then
                PO_BdStruct.KIN = CDec(PO_ImpData.Item("KIN"))
            Else
                ' decHosyoNissuNasi is always 0 here.
                If AmountCalculator.FK22_AutoCalc_Kin_Jyu(PO_BdStruct.DENKU_CD,
                                              PO_BdStruct.HIN_SYU_BNR,
                                              PO_BdStruct.SUR,
                                              PO_BdStruct.TANKA,
                                              PO_BdStruct.TANKA_HIWARI,
                                              PO_BdStruct.TUKISU,
                                              PO_BdStruct.NISSU,
                                              decHosyoNissuNasi,
                                              PO_BdStruct.HOSYO_NISSU,
                                              PO_HdStruct.M32_KNG_HSU_FL,
                                              PO_BdStruct.KIN,
                                              PO_ErrMsg) <> 0 Then
                    Call ImportCommon.AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("RowIdxInTxtFile")), PO_ErrMsg)
                    blnCalcError = True
                End If
            End If

            ' SIRSK_CD is trimmed like the other code columns; this is the only per-row field the
            ' discount version does not read.
            PO_BdStruct.SIRSK_CD = PO_ImpData.Item("SIRSK_CD").ToString.Trim
            PO_BdStruct.BIKOU = PO_ImpData.Item("BIKOU").ToString.Trim
            PO_BdStruct.ODOMETER_START = 0
            PO_BdStruct.CHECK_MK = CInt(PO_ImpData.Item("CHECK_MK"))
            PO_BdStruct.KAZEI_CD = PO_ImpData.Item("KAZEI_CD").ToString

            ' The tax rate date is the header START_YMD, not a per-line date.
            strHenkYmd = PO_HdStruct.START_YMD
            PO_BdStruct.ZEIRIT = TaxRateLookup.FK14_GetZeirit(ImportCommon.g_KazeiAll, PO_BdStruct.KAZEI_CD, strHenkYmd)
            If AmountCalculator.FK22_AutoCalc_LineZei(PO_BdStruct.KIN,
                                     PO_HdStruct.TAX_PROC_FL,
                                     PO_HdStruct.M32_TAX_HSU_FL,
                                     PO_BdStruct.ZEIRIT,
                                     PO_BdStruct.ZEIOFF,
                                     PO_BdStruct.ZEI,
                                     PO_ErrMsg) <> 0 Then
                Call ImportCommon.AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("RowIdxInTxtFile")), PO_ErrMsg)
                blnCalcError = True
            End If
            ' No per-line IKKATUZEI value is set; it is fixed at zero.
            PO_BdStruct.IKKATUZEI = CDec(0)

            PO_BdStruct.INPMAN = InputScreen.gstrInpMan

            PO_BdStruct.KousinSiji = OrderData.enmKouSiji.Add

            ' Returns -50 if either calculation failed, so the caller can still use the filled
            ' struct while the errors sit in m_ImpErrLst.
            If blnCalcError = True Then
                SetJyuBdStructForAdd_Keihi = -50
            Else
                SetJyuBdStructForAdd_Keihi = 0
            End If

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Builds a text-only line. Only DENKU_CD, HIN_NM1, BIKOU and CHECK_MK come from the row, and
    ''' every code, quantity, price, amount and tax field is set to empty or zero.
    ''' </summary>
    Private Function SetJyuBdStructForAdd_Tekiyou(ByRef PO_ImpData As DataRow, ByRef PO_HdStruct As CLS_D06_Jyu.gtypJyuHd, ByRef PO_BdStruct As CLS_D06_Jyu.gtypJyuBd, ByVal PI_BodySeq As Integer, ByRef PO_ErrMsg As String) As Integer

        ' With no calculations, the only results are 0, or -255 if a conversion such as CInt on
        ' CHECK_MK throws.
        SetJyuBdStructForAdd_Tekiyou = -255

        Try
            PO_ErrMsg = ""

            PO_BdStruct.Initialize()

            'データセット
            PO_BdStruct.DelChk = False
            PO_BdStruct.JMEI_SEQ = PI_BodySeq   'マシンで自動採番
            PO_BdStruct.LINE_NO = PI_BodySeq
            PO_BdStruct.DENKU_CD = PO_ImpData.Item("DENKU_CD").ToString.Trim
            PO_BdStruct.SYUKKA_FL = Definitions.genmSyukkaFl.Mi
            PO_BdStruct.HIN_CD = ""
            PO_BdStruct.SOUKO_CD = ""
            PO_BdStruct.HIN_NM1 = PO_ImpData.Item("HIN_NM1").ToString
            PO_BdStruct.KIKAKU = ""
            PO_BdStruct.SUR = CDec(0)
            PO_BdStruct.TANI_NM = ""
            PO_BdStruct.HIN_SYU_CD = ""
            ' The category is fixed to Hanbai instead of being looked up, because this line has no
            ' item code.
            PO_BdStruct.HIN_SYU_BNR = Definitions.genmHinSyuBnr.Hanbai
            PO_BdStruct.HENK_YMD = ""
            PO_BdStruct.HAIT_KBN = ""
            PO_BdStruct.HENK_KBN = ""
            PO_BdStruct.TUKISU = CDec(0)
            PO_BdStruct.NISSU = CDec(0)
            PO_BdStruct.HOSYO_NISSU = CDec(0)
            PO_BdStruct.TANKA_HIWARI = CDec(0)
            PO_BdStruct.TANKA = CDec(0)
            PO_BdStruct.KIN = CDec(0)
            PO_BdStruct.SIRSK_CD = ""
            PO_BdStruct.BIKOU = PO_ImpData.Item("BIKOU").ToString.Trim
            PO_BdStruct.ODOMETER_START = 0
            PO_BdStruct.CHECK_MK = CInt(PO_ImpData.Item("CHECK_MK"))
            ' KAZEI_CD, ZEIRIT and the tax fields are cleared explicitly rather than left to
            ' Initialize, so this line adds nothing to tax totals.
            PO_BdStruct.KAZEI_CD = ""
            PO_BdStruct.ZEIRIT = 0
            PO_BdStruct.ZEIOFF = CDec(0)
            PO_BdStruct.ZEI = CDec(0)
            PO_BdStruct.IKKATUZEI = CDec(0)
            PO_BdStruct.GENTANKA = CDec(0)
            PO_BdStruct.GENKA = CDec(0)
            PO_BdStruct.GEN_ZEIOFF = CDec(0)
            PO_BdStruct.GEN_ZEI = CDec(0)
            PO_BdStruct.INPMAN = InputScreen.gstrInpMan

            PO_BdStruct.KousinSiji = OrderData.enmKouSiji.Add

            ' Success is set only after every assignment has run; a throw on any line leaves -255.
            SetJyuBdStructForAdd_Tekiyou = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Recomputes slip-level tax by passing the header's tax processing, rounding and GENKAKE_FL
    ''' flags to g_clsJyu.SetBdList_DenpyoZei.
    ''' </summary>
    Private Function UpdateJyuStruct(ByRef PO_HdStruct As CLS_D06_Jyu.gtypJyuHd, ByVal PI_Toksk As CLS_M32_Toksk.gtypToksk, ByVal PI_MaxBodySeq As Integer, ByRef PO_ErrMsg As String) As Integer
        UpdateJyuStruct = -255

        Try
            PO_ErrMsg = ""

            With ImportCommon.g_clsJyu
                ' A nonzero result exits with -255, and PO_ErrMsg holds whatever
                ' SetBdList_DenpyoZei wrote.
                If .SetBdList_DenpyoZei(PO_HdStruct.TAX_PROC_FL, PO_HdStruct.M32_TAX_HSU_FL, PO_HdStruct.GENKAKE_FL, False, Nothing, PO_HdStruct, Nothing, PO_ErrMsg) <> 0 Then
                    Exit Function
                End If
            End With

            UpdateJyuStruct = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Writes every header in _orderHeaderList in list order through InsertOneDenpyo, updating
    ''' progress stage 2 and checking for cancel after each success.
    ''' </summary>
    Private Function InsertJyuDataFromList(ByRef PI_frmSyori As ProgressDialog,
                                           ByRef PO_ErrMsg As String,
                                           ByRef PO_SaiWrnMsg As String) As Integer

        Dim intRtn As Integer

        InsertJyuDataFromList = -255

        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            ' One server time is read before the loop, so every slip written in this run gets the
            ' same timestamp.
            Dim nowDtm As String = InputScreen.gcnnMain.GetSvrTime(False)

            ' Stage 2 of the caller's progress dialog runs from 0 up to the slip count.
            PI_frmSyori.ShowProgress(2, 0, _orderHeaderList.Count)

            For i As Integer = 0 To _orderHeaderList.Count - 1
                intRtn = ImportCommon.g_clsJyu.InsertOneDenpyo(_orderHeaderList(i), nowDtm, False, PO_ErrMsg, PO_SaiWrnMsg)

                ' -150 and -100 stop the loop and are passed back unchanged to the caller.
                Select Case intRtn
                    Case -150,
                         -100

                        '受注出荷済みは保留
                        InsertJyuDataFromList = intRtn
                        Exit Function

                    Case 0

                        ' Progress moves only after a slip is written. Cancel is checked after
                        ' each write and returns 100, so slips already written are not part of a
                        ' rollback here.
                        PI_frmSyori.ShowProgress(2, i + 1, _orderHeaderList.Count)
                        System.Windows.Forms.Application.DoEvents()
                        If PI_frmSyori.CancelClicked = True Then
                            InsertJyuDataFromList = 100
                            PO_ErrMsg = "処理を中止しました。"
                            Exit Function
                        End If

                        ' WriteCnt counts only slips that returned 0.
                        m_SyoriCnt.WriteCnt += 1

                    ' Any other result exits with -255, leaving the message set by
                    ' InsertOneDenpyo.
                    Case Else
                        Exit Function

                End Select

            Next

            ' Reached only after every header returned 0 and no cancel was pressed.
            InsertJyuDataFromList = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Deletes in bulk the order slips matching g_clsJyu's conditions. It first blocks or confirms
    ''' slips with shipping history, then deletes each slip in one transaction that is rolled back
    ''' unless the commit succeeds.
    ''' </summary>
    Public Function DataDeleteJyu(ByVal PI_OwnerForm As Form,
                                  ByVal PI_ErrLogFullPath As String,
                                  ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer
        Dim eolRtn As Com01Def.Com01Err            'SQL実行メソッドの戻り値（列挙子Com01Err)
        Dim strSvrNowDtm As String

        Dim blnTransBegin As Boolean = False
        Dim frmSyori As ProgressDialog = Nothing
        Dim dstWk_Header As DataSet = Nothing
        Dim lstJyuHd As List(Of CLS_D06_Jyu.gtypJyuHd)

        DataDeleteJyu = -255

        Try
            PO_ErrMsg = ""

            'エラーメッセージリストを初期化
            m_ImpErrLst.Clear()

            ' The dialog has two stages: reading the data to delete (two steps) and deleting the
            ' slips.
            frmSyori = New ProgressDialog(PI_OwnerForm, True, {"削除データの読み込み", "受注データの削除"})
            frmSyori.ShowProgress(0, 0, 2)

            'タイムスタンプ用にサーバーの日付時刻を取得
            strSvrNowDtm = InputScreen.gcnnMain.GetSvrTime(False)

            '出荷済みのチェック
            Dim strSQL As String = MakeSqlJyuSyukka_Check(PO_ErrMsg)

            dstWk_Header = New DataSet
            ' Ok is handled as "shipped slips were found", Inv as "none found" and any other
            ' result as a search failure.
            eolRtn = InputScreen.gcnnMain.ExecuteAdapter(strSQL, dstWk_Header, "")
            Select Case eolRtn

                Case Com01Def.Com01Err.Ok
                    ' No is the default button. Only Yes jumps to Syuukka_Ok inside the Inv branch
                    ' and goes on to delete; No falls through to logging and the abort.
                    If MessageBox.Show(
                        "出荷済みの受注伝票がありますが、削除してもよろしいですか？" & vbCrLf & "（削除した場合は売上データ、返却データも同時に削除されます）",
                        "伝票データインポート", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
                        GoTo Syuukka_Ok
                    End If

                    '全部キャンセル
                    For i As Integer = 0 To dstWk_Header.Tables(0).Rows.Count - 1
                        ' Every shipped slip's JYU_NO is logged, so the user sees why the whole
                        ' delete was refused.
                        Call ImportCommon.AddToImpDataErrLst_Delete(m_ImpErrLst,
                                                                   "受注番号:" & dstWk_Header.Tables(0).Rows(i)("JYU_NO").ToString.Trim,
                                                                   "受注出荷履歴が発生しているため、このデータを削除できません。")
                    Next

                    'エラーログファイルに書き込む
                    If ImportCommon.MakeErrLogFile_Delete(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                        ' If writing the log file fails, the user is told the log could not be
                        ' made; otherwise the message points to PI_ErrLogFullPath.
                        m_OneErrMsg.strErrMsg = "一括削除データにエラーがありましたが、" & vbCrLf &
                                              "エラーログを作成できませんでした。"
                    Else
                        m_OneErrMsg.strErrMsg = "一括削除データにエラーがありました。" & vbCrLf &
                                              "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                    End If

                    'エラーをセット
                    MDL_C22_Main.g_Errmsg.Add(m_OneErrMsg)

                    ' Returns -50 before any transaction starts, so nothing has been deleted.
                    Return -50

                Case Com01Def.Com01Err.Inv
Syuukka_Ok:
                    ' This marks the first of the two reading steps as done.
                    frmSyori.CountUp(0)

                    System.Windows.Forms.Application.DoEvents()
                    If frmSyori.CancelClicked = True Then
                        DataDeleteJyu = 100
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Function
                    End If

                Case Else
                    ' A failed search returns -255 before the slip list is read.
                    PO_ErrMsg = "一括削除対象の受注出荷履歴の検索に失敗しました。"
                    Exit Function
            End Select

            lstJyuHd = New List(Of CLS_D06_Jyu.gtypJyuHd)
            ' GetDenpyoLst reads the target slips into the list. 15 means no slip matched and is
            ' returned as its own code; any other nonzero code returns -255.
            intRtn = ImportCommon.g_clsJyu.GetDenpyoLst(lstJyuHd, PO_ErrMsg, True)
            If intRtn <> 0 Then
                If intRtn = 15 Then
                    DataDeleteJyu = 15
                    PO_ErrMsg = "指定した条件に一致する一括削除対象の受注伝票が存在しません。"
                Else
                    PO_ErrMsg = "一括削除対象の受注伝票の検索に失敗しました。"
                End If
                Exit Function
            End If

            ' This marks the second reading step as done, before the transaction begins.
            frmSyori.CountUp(0)

            System.Windows.Forms.Application.DoEvents()
            If frmSyori.CancelClicked = True Then
                DataDeleteJyu = 100
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            'トランザクション開始
            eolRtn = InputScreen.gcnnMain.BeginTrans()
            ' blnTransBegin is set only once BeginTrans succeeds, so the Finally block rolls back
            ' only a transaction that is really open.
            If eolRtn <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            Else
                blnTransBegin = True
            End If

            ' Stage 1 runs from 0 up to the number of slips to delete.
            frmSyori.ShowProgress(1, 0, lstJyuHd.Count)

            For i As Integer = 0 To lstJyuHd.Count - 1
                '受注の削除
                intRtn = ImportCommon.g_clsJyu.DeleteOneDenpyo(ImportCommon.g_clsUri, lstJyuHd(i), Nothing, strSvrNowDtm, False, PO_ErrMsg)
                ' A failed delete exits while blnTransBegin is still True, so Finally rolls back
                ' every slip deleted so far.
                If intRtn <> 0 Then
                    Exit Function
                End If

                frmSyori.ShowProgress(1, i + 1, lstJyuHd.Count)
                System.Windows.Forms.Application.DoEvents()
                ' A cancel during deletion also exits with the transaction open, so it too undoes
                ' all deletes.
                If frmSyori.CancelClicked = True Then
                    DataDeleteJyu = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If
            Next

            lstJyuHd.Clear()

            'トランザクションコミット
            If InputScreen.gcnnMain.Commit() <> 0 Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Function
            End If
            ' The flag is cleared only after a successful commit, so Finally does not roll back
            ' committed work.
            blnTransBegin = False

            DataDeleteJyu = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Runs on every exit path, including early Exit Function and exceptions.
            If blnTransBegin = True Then
                InputScreen.gcnnMain.RollBack()
                blnTransBegin = False
            End If

            'プログレスバーを閉じる
            Try
                ' Errors while closing the dialog are swallowed so they cannot hide the real
                ' result or message.
                If frmSyori IsNot Nothing Then
                    frmSyori.Close()
                    frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            'DataSetを解放する
            Try
                ' Dispose errors are ignored for the same reason as the dialog close.
                If dstWk_Header IsNot Nothing Then
                    dstWk_Header.Dispose()
                    dstWk_Header = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
    End Function

    '伝票出荷チェック
    Private Function MakeSqlJyuSyukka_Check(ByRef PO_ErrMsg As String) As String

        Dim strSQL As New StringBuilder

        strSQL.Length = 0

        ' DISTINCT is needed because joining the body lines and shipping rows would give one row
        ' per shipment, while this needs one row per header.
        strSQL.AppendLine("SELECT DISTINCT ")
        strSQL.AppendLine(" JH.KAISYA_CD, ")
        strSQL.AppendLine(" JH.JDATA_NO, ")
        strSQL.AppendLine(" JH.JYU_NO ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D06_JYU_HD AS JH ")
        strSQL.AppendLine("INNER JOIN D07_JYU_BD AS JB ON ")
        strSQL.AppendLine(" (JH.KAISYA_CD = JB.KAISYA_CD AND ")
        strSQL.AppendLine("  JH.JDATA_NO = JB.JDATA_NO) ")
        strSQL.AppendLine("INNER JOIN D08_JYU_SYUKKA AS JS ON ")
        strSQL.AppendLine(" (JB.KAISYA_CD = JS.KAISYA_CD AND ")
        strSQL.AppendLine("  JB.JMEI_SEQ = JS.JMEI_SEQ AND ")
        strSQL.AppendLine("  JB.JDATA_NO = JS.JDATA_NO) ")
        strSQL.AppendLine("WHERE ")

        ' Each optional condition ends with AND, and the fixed KAISYA_CD condition closes the
        ' WHERE clause, so any mix of empty conditions still gives valid SQL.
        With ImportCommon.g_clsJyu.m_Joken
            If .JyuNo_Fr <> "" Then
                ' The order number is trimmed and left-padded to 9 characters to match stored
                ' values, so "123" is compared as six spaces followed by "123".
                strSQL.AppendLine(" JH.JYU_NO = '" & Com06.Com06_ForSql(.JyuNo_Fr.Trim().PadLeft(9), False) & "' AND ")
            End If

            If .Trk_Ymd_Fr <> "" Then
                strSQL.AppendLine(" JH.TRK_YMD >= '" & Com06.Com06_ForSql(.Trk_Ymd_Fr, False) & "' AND ")
            End If
            If .Trk_Ymd_To <> "" Then
                strSQL.AppendLine(" JH.TRK_YMD <= '" & Com06.Com06_ForSql(.Trk_Ymd_To, False) & "' AND ")
            End If
        End With

        ' Only headers whose IMPORT_FL equals ImportNo are checked.
        strSQL.AppendLine(" JH.IMPORT_FL = " & Definitions.genmImportFl.ImportNo & " AND ")
        strSQL.AppendLine(" JH.KAISYA_CD = '" & Com06.Com06_ForSql(InputScreen.gstrKaiCd, False) & "' ")
        strSQL.AppendLine("ORDER BY ")
        strSQL.AppendLine(" JH.JDATA_NO ASC ")

        ' The SQL is returned as text, and DataDeleteJyu runs it through ExecuteAdapter.
        MakeSqlJyuSyukka_Check = strSQL.ToString

    End Function

End Module
End Namespace

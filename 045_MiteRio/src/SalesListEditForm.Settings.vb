' Partial form class that declares the sales list screen's modes, the spreadsheet field layout and
' its row and background-update structures, and handles the environment settings kept in the
' operation-info store under "D18". ReadUnyo_Settei loads the display and skip flags and the font
' size into g_Settei. ChangeFromSettei_Skip then copies the skip flags into the m_SpdInfo field
' definitions, pushes them onto every cell of spd1_Main and can write them back. The font and
' column-width helpers update the form and persist their own values. Each method catches its own
' exceptions and shows them in a message box instead of rethrowing.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class SalesListEditForm
    Inherits BaseEditForm

#Region "定数定義"
#End Region

#Region "列挙型定義"
    ''' <summary>画面モード</summary>
    Private Enum MyMode
        ''' <summary>初期化エラー</summary>
        InitErr
        ''' <summary>初期</summary>
        Joken
        ''' <summary>結果</summary>
        Kekka
    End Enum

    ''' <summary>売上残高一覧表 専用(詳細モード)フィールドID</summary>
    Private Enum FieldId
        ''' <summary>
        ''' Values are positional indexes into m_SpdInfo.Fld, starting with DEN_NO = 0, so inserting
        ''' a member shifts every later index.
        ''' </summary>
        DEN_NO              '伝票番号
        JYU_NO              '受付番号
        TOKSK_CD            '取引先コード
        TOKSK_RM            '取引先名
        GENBA_CD            '現場コード
        GENBA_NM1           '現場名1
        GENBA_NM2           '現場名2
        HIN_CD              '品名コード
        HIN_NM              '品名
        KIKAKU              '規格
        HIN_SYU_RM          '品種
        DEN_YMD             '伝票日付
        SIME_YMD            '締日付
        SUR                 '数量
        KIKAN_FROM          '期間FROM
        KIKAN_KARA          '期間'から'
        KIKAN_TO            '期間TO
        OFF_YMD_Btn         '期間内日数
        TUKISU              '月数
        NISSU               '日数
        TANKA               '単価
        KIN                 '金額
        KIHON_TANKA         '基本単価
        KIHON_KIN           '基本金額
        HOSYO_TANKA         '保証単価
        HOSYO_KIN           '保証金額
        BIKOU               '備考
        HOSYO_KIKAN_FROM    '保証期間FROM
        HOSYO_KIKAN_KARA    '保証期間'から'
        HOSYO_KIKAN_TO      '保証期間TO
        HOSYO_NISSU         '保証日数

        ''' <summary>
        ''' The 31 displayed fields come first, so Count_Dsp evaluates to 31.
        ''' </summary>
        Count_Dsp           '表示フィールド数
        ''' <summary>
        ''' DATA_NO reuses the value of Count_Dsp (31), which places the hidden fields right after
        ''' the displayed ones; LINE_NO is then 32 and Count_All is 33.
        ''' </summary>
        DATA_NO = Count_Dsp 'No(非表示)
        LINE_NO             '行No(非表示)
        Count_All           'データ保持の全フィールド数
    End Enum

#End Region

#Region "構造体"
    ''' <summary>
    ''' Per-row bundle of sales header, sales body and customer record, plus a flag for whether the
    ''' row was changed; OffNssu_forDisplay reads its UriBd through m_UriMei.
    ''' </summary>
    Public Structure gtypUriMei
        Public HenkoAri As Boolean
        Public UriHd As CLS_D11_Uri.gtypUriHd
        Public UriBd As CLS_D11_Uri.gtypUriBd
        Public TokskRec As CustomerMaster.gtypToksk_Rec

        ''' <summary>
        ''' Resets the changed flag and delegates to each member's own Initialize.
        ''' </summary>
        Public Sub Initialize()
            Me.HenkoAri = False
            Me.UriHd.Initialize()
            Me.UriBd.Initialize()
            Me.TokskRec.Initialize()
        End Sub
    End Structure

    ''' <summary>
    ''' State passed between the background update and its completion handling, including the focus
    ''' target to restore after the confirmation dialog.
    ''' </summary>
    Private Structure typBgKousinInfo
        Dim MntYmd As String
        Dim Result As bgKousinResult
        Dim ErrMsg As String            '.bgw_KousinからeE_WorkerCompletedへ渡す値にErrMsg
        Dim WarikomiMsg As String       '.eE_WorkerCompletedから確認に渡す値に"割り込まれた"メッセージ
        '確認ダイアログの後、フォーカスを設定する為に
        Dim FocusRow As Integer         '(詳細部のジャンプの場合のみ)
        Dim FocusCol As Integer
        Dim FocusCtl As System.Windows.Forms.Control

        ''' <summary>
        ''' Starts from an Ok result, empty messages and focus row and column -1, which stay in
        ''' place unless a detail-cell jump fills them.
        ''' </summary>
        Public Sub Initialize()
            Me.MntYmd = ""
            Me.Result = bgKousinResult.Ok
            Me.ErrMsg = ""
            Me.WarikomiMsg = ""
            Me.FocusRow = -1
            Me.FocusCol = -1
            Me.FocusCtl = Nothing
        End Sub
    End Structure
    Private Enum bgKousinResult
        Ok
        Cancel
        Warikomi
        Err
    End Enum

    Public Delegate Sub AfterBgwKousinEventHandler(ByRef sender As Object)

#End Region

#Region "環境設定で設定された各種情報をコントロールの色や表示位置に反映させる"


    ''' <summary>環境設定情報を各項目に適用します</summary>
    Private Sub ChangeFromSettei_Skip(Optional PI_isNeed_Save As Boolean = True)

        Dim msg As String = ""
        Try

            With g_Settei
                ' Skip_ItemValue is indexed in parallel with Skip_ItemName; the position i, not
                ' the key text, chooses the field in the Select Case below.
                For i = 0 To .Skip_ItemName.Count - 1
                    Dim skipFl As Boolean = .Skip_ItemValue(i)
                    '各コントロールの適用
                    Select Case i
                        ' Only positions 0 to 17 map to fields; a later position changes no field
                        ' but is still saved.
                        Case 0
                            m_SpdInfo.Fld(FieldId.GENBA_CD).IsSkip = skipFl                               '現場コード
                        Case 1
                            m_SpdInfo.Fld(FieldId.GENBA_NM1).IsSkip = skipFl                              '現場名1
                        Case 2
                            m_SpdInfo.Fld(FieldId.GENBA_NM2).IsSkip = skipFl                              '現場名2
                        Case 3
                            m_SpdInfo.Fld(FieldId.HIN_NM).IsSkip = skipFl                                 '品名
                        Case 4
                            m_SpdInfo.Fld(FieldId.HIN_SYU_RM).IsSkip = skipFl                             '品種
                        Case 5
                            m_SpdInfo.Fld(FieldId.DEN_YMD).IsSkip = skipFl                                '伝票日付
                        Case 6
                            m_SpdInfo.Fld(FieldId.SIME_YMD).IsSkip = skipFl                               '締日付
                        Case 7
                            ' Position 7 sets both period ends, and position 17 below does the
                            ' same for the guarantee period; the KARA fields in between are never
                            ' set here.
                            m_SpdInfo.Fld(FieldId.KIKAN_FROM).IsSkip = skipFl
                            m_SpdInfo.Fld(FieldId.KIKAN_TO).IsSkip = skipFl                               '期間
                        Case 8
                            m_SpdInfo.Fld(FieldId.OFF_YMD_Btn).IsSkip = skipFl                            '期間内日数
                        Case 9
                            m_SpdInfo.Fld(FieldId.NISSU).IsSkip = skipFl                                  '日数
                        Case 10
                            m_SpdInfo.Fld(FieldId.TANKA).IsSkip = skipFl                                  '単価
                        Case 11
                            m_SpdInfo.Fld(FieldId.KIN).IsSkip = skipFl                                    '金額
                        Case 12
                            m_SpdInfo.Fld(FieldId.KIHON_TANKA).IsSkip = skipFl                            '基本単価
                        Case 13
                            m_SpdInfo.Fld(FieldId.KIHON_KIN).IsSkip = skipFl                              '基本金額
                        Case 14
                            m_SpdInfo.Fld(FieldId.HOSYO_TANKA).IsSkip = skipFl                            '保証単価
                        Case 15
                            m_SpdInfo.Fld(FieldId.HOSYO_KIN).IsSkip = skipFl                              '保証金額
                        Case 16
                            m_SpdInfo.Fld(FieldId.BIKOU).IsSkip = skipFl                                  '備考
                        Case 17
                            m_SpdInfo.Fld(FieldId.HOSYO_KIKAN_FROM).IsSkip = skipFl
                            m_SpdInfo.Fld(FieldId.HOSYO_KIKAN_TO).IsSkip = skipFl                         '保証期間

                    End Select

                    '新規以外の場合にのみ保存
                    If PI_isNeed_Save Then
                        ' When per-user settings are allowed, the flags are stored under the
                        ' operator code, otherwise under the shared code "9999"; ReadUnyo_Settei
                        ' makes the same choice when loading.
                        If AppCommon.gunyHYOJI_SETTEI_TANTO = SalesDefinitions.genmKyokaKbn.Ari Then
                            ' The value is written as "1" or "0" because ReadUnyo_Settei treats
                            ' only "1" as True.
                            Call AppCommon.FK01_WriteUnyoInfo("D18", gstrInpMan, .Skip_ItemName(i), If(skipFl, "1", "0"), "", True, True, "", "", "", "")
                        Else
                            Call AppCommon.FK01_WriteUnyoInfo("D18", "9999", .Skip_ItemName(i), If(skipFl, "1", "0"), "", True, True, "", "", "", "")
                        End If
                    End If
                Next

                ' Runs after all flags are assigned, so every field's final IsSkip reaches each
                ' row; SpdInfo_Retu maps a field index to its sheet column. With zero rows no cell
                ' changes, but the field definitions still hold the new flags.
                For col As Integer = 0 To m_SpdInfo.FldCnt_All - 1
                    For row As Integer = 0 To spd1_Main.RowCount - 1
                        SpdComm.SetCellState_Skip(spd1_Main, row, SpdInfo_Retu(col), m_SpdInfo.Fld(col).IsSkip)
                    Next
                Next

            End With


        Catch ex As Exception
            ' GetFrame(0) of a StackTrace created here is this method, so the message ends with
            ' its declaring type and name; Finally shows it only when an error filled msg.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            msg = ex.Message & ControlChars.CrLf _
                     & ControlChars.CrLf _
                     & sf.GetMethod().ReflectedType.ToString() & ControlChars.CrLf _
                     & sf.GetMethod().Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>環境設定情報をフォントサイズに適用します</summary>
    ''' <param name="PI_fontSize">フォントサイズ(ポイント)</param>
    Private Sub ChangeFromSettei_FontSize(PI_fontSize As Single)

        Dim msg As String = ""
        Try
            Call HideEditor(True)

            ' The new Font keeps the family name and takes the given point size; this constructor
            ' creates a regular-style font.
            Me.Font = New System.Drawing.Font(Me.Font.Name, PI_fontSize)

            ' The font size is always stored under the operator code, regardless of the per-user
            ' setting that governs the skip flags, matching the second read in ReadUnyo_Settei.
            Call AppCommon.FK01_WriteUnyoInfo("D18", gstrInpMan, "FormFontSize", Me.Font.Size, "", True, True, "", "", "", "")

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            msg = ex.Message & ControlChars.CrLf _
                     & ControlChars.CrLf _
                     & sf.GetMethod().ReflectedType.ToString() & ControlChars.CrLf _
                     & sf.GetMethod().Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' スプレッドの列幅をクリア
    ''' </summary>
    Private Sub SetspdWidthClear()
        Dim msg As String = ""
        Try
            ' The notice comes first because clearing the stored widths only takes effect once the
            ' screen is reopened.
            MessageBox.Show(
                            "保存されてる明細列幅をクリアして初期値に戻します。" & vbCrLf &
                            "一旦伝票入力画面を終了して開きなおしてください",
                            C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
            m_saveSpdWidth = False
            ' Writes an empty spdWidth value under this form's name in the program's ini file.
            Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "spdWidth", "")

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            msg = ex.Message & ControlChars.CrLf _
                     & ControlChars.CrLf _
                     & sf.GetMethod().ReflectedType.ToString() & ControlChars.CrLf _
                     & sf.GetMethod().Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>環境設定情報を読み込む</summary>
    Private Sub ReadUnyo_Settei()
        Dim msg As String = ""
        Dim uInfo As New List(Of AppCommon.gtypUnyoInfo)
        Try
            With g_Settei

                '環境設定情報(INPMAN)を取得します
                If AppCommon.gunyHYOJI_SETTEI_TANTO = SalesDefinitions.genmKyokaKbn.Ari Then
                    ' The first read follows the same operator-or-shared choice as the save in
                    ' ChangeFromSettei_Skip.
                    Call AppCommon.FK01_GetUnyoInfo("D18", gstrInpMan, "", uInfo, msg)
                Else
                    Call AppCommon.FK01_GetUnyoInfo("D18", "9999", "", uInfo, msg)
                End If

                For i = 0 To uInfo.Count - 1
                    Dim uKey As String = uInfo(i).UNYO_KEY
                    ' Only the exact text "1" gives True; "0", an empty value or any other text
                    ' gives False.
                    Dim uVal As Boolean = (uInfo(i).UNYO_VAL = "1")

                    ' The key prefix decides which name list is searched; an unmatched key leaves
                    ' g_Settei unchanged, and Exit For stops at the first matching name.
                    If uKey.StartsWith("Hyoji") Then
                        For d = 0 To .Hyoji_ItemName.Count - 1
                            If uKey = .Hyoji_ItemName(d) Then
                                .Hyoji_ItemValue(d) = uVal
                                Exit For
                            End If
                        Next

                    ElseIf uKey.StartsWith("Skip") Then
                        For s = 0 To .Skip_ItemName.Count - 1
                            If uKey = .Skip_ItemName(s) Then
                                .Skip_ItemValue(s) = uVal
                                Exit For
                            End If
                        Next

                    End If

                Next

                '環境設定情報(初期値)を取得します
                Call AppCommon.FK01_GetUnyoInfo("D18", gstrInpMan, "", uInfo, msg)

                ' This second pass reads the operator's own records and takes only FormFontSize
                ' into FromFontSize, ignoring every other key.
                For i = 0 To uInfo.Count - 1
                    Select Case uInfo(i).UNYO_KEY

                        Case "FormFontSize"                             'フォーム全体のフォントサイズ
                            .FromFontSize = uInfo(i).UNYO_VAL

                    End Select
                Next

            End With

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            msg = ex.Message & ControlChars.CrLf _
                     & ControlChars.CrLf _
                     & sf.GetMethod().ReflectedType.ToString() & ControlChars.CrLf _
                     & sf.GetMethod().Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


#End Region

#Region "日付からCDまで情報消す"



    ''' <summary>
    ''' オフ日設定された日付から何日か返す
    ''' </summary>
    Private Function OffNssu_forDisplay(PI_FirstRow As Integer) As String
        ' PI_FirstRow indexes m_UriMei, and the off-day count over the row's rental period gets
        ' "日" appended, so a count of 3 is shown as "3日".
        With m_UriMei(PI_FirstRow).UriBd

            Return RentalDayCalc.Get_OffNissu(.OFF_YMD, .KIKAN_FROM, .KIKAN_TO) & "日"
        End With

    End Function

    ''' <summary>
    ''' Fills the unit-price lookup argument from a customer record and a site code; PO_tnkArg is
    ''' reset first, so fields not assigned here keep their initial values.
    ''' </summary>
    Private Sub SetUriTakArg(ByRef PI_tokskRec As CustomerMaster.gtypToksk_Rec, ByVal PI_genbaCd As String, ByRef PO_tnkArg As SalesUnitPriceLookup.gtypFK08UriTnkArg)

        PO_tnkArg.Initialize()

        PO_tnkArg.TOKSK_CD = PI_tokskRec.TOKSK_CD
        PO_tnkArg.TOKSK_RM = PI_tokskRec.TOKSK_RM

        ' Sale and rental price types and rate multipliers are copied as separate pairs.
        PO_tnkArg.TKA_SYURUI = PI_tokskRec.TKA_SYURUI
        PO_tnkArg.TKA_KAKE_RATE = PI_tokskRec.TKA_KAKE_RATE
        PO_tnkArg.TKA_SYURUI_RENT = PI_tokskRec.TKA_SYURUI_RENT
        PO_tnkArg.TKA_KAKE_RATE_RENT = PI_tokskRec.TKA_KAKE_RATE_RENT

        PO_tnkArg.TAX_HSU_FL = PI_tokskRec.TAX_HSU_FL
        PO_tnkArg.KNG_HSU_FL = PI_tokskRec.KNG_HSU_FL

        ' The site code comes from the parameter, not the customer record.
        PO_tnkArg.GENBA_CD = PI_genbaCd

        ' The special-item price category comes from the global gunyTOKHIN_TANKA_KBN, not from the
        ' customer record.
        PO_tnkArg.TOKHIN_TANKA_KBN = gunyTOKHIN_TANKA_KBN
    End Sub

#End Region

End Class

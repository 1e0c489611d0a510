''' <summary>
''' Loads rental shipment rows that match the search conditions in MDL_F36_Main.m_Joken into a
''' shared DataTable, and on update walks that table in one database transaction to recompute the
''' off dates of the linked sales slips. FncReadSyukka first rebuilds m_kikanList, one entry per day
''' of the search period, then fills m_dtSyukka with a joined query. FncKousinSyukka needs a prior
''' read: for each row flagged HENK0_FL = 1 it trims off dates to each sales line's period,
''' recomputes days, amounts, guarantee and tax, checks editability and saves the slip. It then
''' locks the order header and shipment row and writes the shipment's OFF_YMD, rolling everything
''' back on any failure.
''' </summary>
Module MDL_F36_001
  ''' <summary>
  ''' Holds the "syukka" result table; FncReadSyukka removes and refills that table on every call,
  ''' so it always reflects the latest search.
  ''' </summary>
  Public m_ds As New DataSet
  ''' <summary>
  ''' Points at m_ds.Tables("syukka") after a read, and FncKousinSyukka iterates it, so a read must
  ''' come before an update.
  ''' </summary>
  Public m_dtSyukka As DataTable
  Private m_dtUri As DataTable
  ''' <summary>
  ''' Rebuilt by MakeKikanList on each read, one typKikan per calendar day of the search period, in
  ''' ascending date order.
  ''' </summary>
  Public m_kikanList As New List(Of typKikan)

  ''' <summary>
  ''' Filled by CLS_D11_Uri.GetDenpyoLst with the slips of one shipment number, and reused for every
  ''' flagged shipment row in FncKousinSyukka.
  ''' </summary>
  Private m_UriList As List(Of CLS_D11_Uri.gtypUriHd)         ''売上伝票構造体 売上TBLへのInsert/Update で使用
  ''' <summary>
  ''' Set by GetTokskStruct for the slip being processed and read by ErrCheck_Edit for the billing
  ''' confirmation date, so the two must run for the same slip in that order.
  ''' </summary>
  Private m_TargetToksk As CLS_M32_Toksk.gtypToksk             ''マスタ構造体 取引先マスタ

  ''' <summary>
  ''' Both class instances are created anew at the start of each FncKousinSyukka call on the shared
  ''' connection gcnnMain.
  ''' </summary>
  Private m_clsUri As CLS_D11_Uri                             '売上データクラス
  Private m_clsToksk As CLS_M32_Toksk                         ''取引先マスタ・クラス

  ' 要素名定義
  Public Const C_T_HIN As String = "Hin"        '商品
  Public Const C_T_ZAIKO As String = "Zaiko"    '倉庫在庫
  Public Const C_T_JYU As String = "JyuZan"     '受注残
  Public Const C_T_SYURI As String = "Syuri"    '主&端数計算
  Public Const C_T_UNIT_URI As String = "unitUri"  '管理CD単位の売上数
  Public Const C_T_HTU As String = "HtuZan"     '発注残

  ''' <summary>
  ''' One day of the search period, with the first day of each month carrying how many following
  ''' columns belong to that month.
  ''' </summary>
  Public Structure typKikan
    Dim Ymd As String      'yyyyMMdd
    Dim dateYmd As Date
    Dim Youbi As String
    Dim ColSpan As Long
    ''' <summary>
    ''' ColSpan stays -1 unless MakeKikanList passes a count, which it only does for the first day
    ''' of each month within the period.
    ''' </summary>
    Public Sub Initialize(ByVal PI_date As DateTime, Optional ByVal PI_ColSpan As Long = -1)
      dateYmd = PI_date
      ' The invariant format info keeps the key as Gregorian digits whatever the current culture,
      ' so it compares as text with other yyyyMMdd strings.
      Ymd = PI_date.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) 'yyyyMMdd
      ' Maps the weekday to its single Japanese character; each of the seven DayOfWeek values has
      ' a case, so Youbi is always set.
      Select Case PI_date.DayOfWeek
        Case DayOfWeek.Monday
          Youbi = "月"
        Case DayOfWeek.Tuesday
          Youbi = "火"
        Case DayOfWeek.Wednesday
          Youbi = "水"
        Case DayOfWeek.Thursday
          Youbi = "木"
        Case DayOfWeek.Friday
          Youbi = "金"
        Case DayOfWeek.Saturday
          Youbi = "土"
        Case DayOfWeek.Sunday
          Youbi = "日"
      End Select
      ColSpan = PI_ColSpan
    End Sub
  End Structure

  ''' <summary>
  ''' Search and display conditions; FncReadSyukka reads them from MDL_F36_Main.m_Joken, not from a
  ''' copy held here.
  ''' </summary>
  Public Structure Joken
    Public KikanFr As String
    Public KikanTo As String
    Public TokskCd As String
    Public GenbaCd As String
    Public GenbaNm_Like As String
    Public denJigyouCd As String
    Public JyuNo As String  '受注No

    '出荷済なども含む（含まない）
    Public chkZanAri As Boolean
    '表示対象（Hi）
    Public chkHyoji_Hi As Boolean
    '表示対象（日割）
    Public chkHyoji_Hiwari As Boolean
    '表示対象（切替）
    Public chkHyoji_Kirikae As Boolean

    ''' <summary>
    ''' Parsed date forms of KikanFr and KikanTo, used by MakeKikanList, while FncReadSyukka
    ''' compares the string KikanFr; set both through SetKikanFr and SetKikanTo so they stay in
    ''' step.
    ''' </summary>
    Public dateKikanFr As DateTime
    Public dateKikanTo As DateTime

    ''' <summary>
    ''' Resets to the screen defaults: no period, customer, site or order number, open shipments
    ''' only, and only the Hiwari and Kirikae categories shown.
    ''' </summary>
    Public Sub Initialize()
      '画面項目クリア  
      KikanFr = "" ''期間自
      KikanTo = "" ''期間至
      TokskCd = "" ''得意先（印刷対象の得意先コード）
      GenbaCd = ""
      GenbaNm_Like = ""

      ''事業所：ログイン担当者の事業所初期表示（あり）
      If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
        denJigyouCd = gstrInpJigyou
      Else
        denJigyouCd = ""
      End If

      JyuNo = "" ''受注伝票初期表示

      '出荷済なども含む（含まない）
      chkZanAri = True

      '表示対象（Hi）
      chkHyoji_Hi = False
      '表示対象（日割）
      chkHyoji_Hiwari = True
      '表示対象（切替）
      chkHyoji_Kirikae = True
    End Sub

    Public Sub SetKikanFr(ByVal PI_ymd As String)
      KikanFr = PI_ymd
      ' Com06_ToDate turns the stored text into the DateTime that MakeKikanList loops over.
      Me.dateKikanFr = Com06_ToDate(Me.KikanFr, False)
    End Sub

    Public Sub SetKikanTo(ByVal PI_ymd As String)
      KikanTo = PI_ymd
      Me.dateKikanTo = Com06_ToDate(Me.KikanTo, False)
    End Sub
  End Structure

  ''' <summary>
  ''' Rebuilds the period list, then queries shipment history joined to order body, order header,
  ''' customer and item type masters, and returns 0 on success or -255 with PO_ErrMsg set.
  ''' </summary>
  Public Function FncReadSyukka(ByRef PO_ErrMsg As String) As Integer
    Dim strSQL As New System.Text.StringBuilder
    Dim iRtn As Integer = -255

    Try
      ''期間リスト追加
      If MakeKikanList(PO_ErrMsg) < 0 Then
        Return iRtn
      End If

      PO_ErrMsg = ""

      strSQL.Length = 0
      strSQL.AppendLine("SELECT ")
      ' HENK0_FL is seeded with 0 for every row; FncKousinSyukka only rewrites slips for rows
      ' whose flag has since been set to 1.
      strSQL.AppendLine(" 0 AS HENK0_FL, ")
      strSQL.AppendLine(" SYUKKA.JDATA_NO, ")
      strSQL.AppendLine(" SYUKKA.JMEI_SEQ, ")
      strSQL.AppendLine(" SYUKKA.SYUKKA_DATA_NO, ")
      strSQL.AppendLine(" SYUKKA.JYU_NO, ")
      strSQL.AppendLine(" SYUKKA.TOKSK_CD, ")
      strSQL.AppendLine(" SYUKKA.HAIT_YMD, ")
      strSQL.AppendLine(" SYUKKA.START_YMD, ")
      strSQL.AppendLine(" SYUKKA.HIN_CD, ")
      strSQL.AppendLine(" SYUKKA.HIN_NM1, ")
      strSQL.AppendLine(" SYUKKA.KIKAKU, ")
      strSQL.AppendLine(" SYUKKA.URI_SUR, ")
      strSQL.AppendLine(" SYUKKA.HIN_SYU_CD, ")
      strSQL.AppendLine(" SYUKKA.OFF_YMD, ")
      strSQL.AppendLine(" TK.TOKSK_RM, ")
      strSQL.AppendLine(" TK.SEIQ_KAKUTEI_YMD, ")
      strSQL.AppendLine(" JH.JIGYOU_CD, ")
      strSQL.AppendLine(" JH.TOKSK_NM1, JH.TOKSK_NM2, ")
      strSQL.AppendLine(" JH.GENBA_NM1, JH.GENBA_NM2, ")
      strSQL.AppendLine(" JH.HAIT_TIME, ")
      strSQL.AppendLine(" JB.HENK_YMD, ")
      strSQL.AppendLine(" JB.SUR AS JYU_SUR, ")
      strSQL.AppendLine(" JB.LINE_NO AS JYU_LINE_NO, ")
      strSQL.AppendLine(" JB.TANKA_HIWARI, ")
      strSQL.AppendLine(" JB.TANKA, ")
      ' Quantity still out on rent: sold quantity minus the quantity already returned.
      strSQL.AppendLine(" (SYUKKA.URI_SUR - SYUKKA.HEN_SUMI_SUR) AS HENK_ZAN, ")
      strSQL.AppendLine(" IsNull(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
      strSQL.AppendLine(" IsNull(HNS.HIN_SYU_BNR, '') AS HIN_SYU_BNR, ")
      ' IsNull turns a shipment with no return record into an empty END_YMD, which the filter
      ' after the query treats as not ended.
      strSQL.AppendLine(" IsNull(HENK_END.END_YMD, '') AS END_YMD ")
      strSQL.AppendLine("FROM ")
      strSQL.AppendLine(" D08_JYU_SYUKKA AS SYUKKA ")
      ' Only order body lines of the item-shipment line type join, matched on order data number
      ' and detail sequence.
      strSQL.AppendLine(" INNER JOIN D07_JYU_BD AS JB ON ")
      strSQL.AppendLine(" JB.JDATA_NO = SYUKKA.JDATA_NO AND JB.JMEI_SEQ = SYUKKA.JMEI_SEQ AND ")
      strSQL.AppendLine(" JB.GYO_SYU_FL = " & genmGyoSyuFl.HinmokuSyukka & " AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")
      strSQL.AppendLine(" INNER JOIN D06_JYU_HD AS JH ON ")
      strSQL.AppendLine(" JH.JDATA_NO = SYUKKA.JDATA_NO AND JH.KAISYA_CD = '" & gstrKaiCd & "' ")
      strSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
      strSQL.AppendLine(" TK.TOKSK_CD = SYUKKA.TOKSK_CD AND ")
      strSQL.AppendLine(" TK.KAISYA_CD = '" & gstrKaiCd & "' ")
      strSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
      strSQL.AppendLine(" HNS.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
      ' Derived table giving each shipment its latest return end date, MAX over all
      ' D13_URI_HENKYAK rows of the company.
      strSQL.AppendLine(" LEFT JOIN ( ")
      strSQL.AppendLine("  /* 終了日 */")
      strSQL.AppendLine("  SELECT SYUKKA_DATA_NO, MAX(END_YMD) AS END_YMD FROM D13_URI_HENKYAK ")
      strSQL.AppendLine("WHERE ")
      strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
      strSQL.AppendLine("  GROUP BY SYUKKA_DATA_NO ")
      strSQL.AppendLine(" ) AS HENK_END ON ")
      strSQL.AppendLine(" HENK_END.SYUKKA_DATA_NO = SYUKKA.SYUKKA_DATA_NO ")

      strSQL.AppendLine("WHERE ")
      ' Base filter on item type classes: above 102, minus the daily-split and stock-switch
      ' classes, and without guarantee lines (HOSYO_NISSU = 0).
      strSQL.AppendLine(" HNS.HIN_SYU_BNR > 102 AND ")
      strSQL.AppendLine(" HNS.HIN_SYU_BNR <> " & genmHinSyuBnr.Rent_Hiwari & " AND ") '日割より除く
      strSQL.AppendLine(" HNS.HIN_SYU_BNR <> " & genmHinSyuBnr.RentStock_Kirikae & " AND ") '在庫切替区分より除く
      strSQL.AppendLine(" JB.HOSYO_NISSU = 0 AND ") '保証分は除く

      '得意先
      If MDL_F36_Main.m_Joken.TokskCd <> "" Then
        strSQL.AppendLine(" SYUKKA.TOKSK_CD = '" & MDL_F36_Main.m_Joken.TokskCd.Replace("'", "''") & "' AND ")
      End If

      '現場
      If MDL_F36_Main.m_Joken.GenbaCd <> "" Then
        strSQL.AppendLine(" SYUKKA.GENBA_CD = '" & MDL_F36_Main.m_Joken.GenbaCd.Replace("'", "''") & "' AND ")
      End If

      '現場名(LIKE)
      If MDL_F36_Main.m_Joken.GenbaNm_Like <> "" Then
        ' Matches the text anywhere in either site name line, as an N'' literal so Japanese text
        ' is compared as Unicode.
        strSQL.AppendLine(" (JH.GENBA_NM1 LIKE N'%" & MDL_F36_Main.m_Joken.GenbaNm_Like.Replace("'", "''") & "%' OR " & _
                          "  JH.GENBA_NM2 LIKE N'%" & MDL_F36_Main.m_Joken.GenbaNm_Like.Replace("'", "''") & "%') AND ")
      End If

      '受注No
      If MDL_F36_Main.m_Joken.JyuNo.Trim <> "" Then
        strSQL.AppendLine(" SYUKKA.JYU_NO = '" & MDL_F36_Main.m_Joken.JyuNo.Replace("'", "''") & "' AND ")
      End If

      '事業所
      If MDL_F36_Main.m_Joken.denJigyouCd <> "" Then
        strSQL.AppendLine(" JH.JIGYOU_CD = '" & MDL_F36_Main.m_Joken.denJigyouCd.Replace("'", "''") & "' AND ")
      End If

      '出荷済なども含む（含まない）
      If MDL_F36_Main.m_Joken.chkZanAri = True Then
        '残ありのみ
        strSQL.AppendLine(" SYUKKA.HEN_SUMI_FL = 0 AND ")
      End If

      '表示対象
      If MDL_F36_Main.m_Joken.chkHyoji_Hi = False OrElse _
         MDL_F36_Main.m_Joken.chkHyoji_Hiwari = False OrElse _
         MDL_F36_Main.m_Joken.chkHyoji_Kirikae = False Then

        If MDL_F36_Main.m_Joken.chkHyoji_Hi = True OrElse _
           MDL_F36_Main.m_Joken.chkHyoji_Hiwari = True OrElse _
           MDL_F36_Main.m_Joken.chkHyoji_Kirikae = True Then

          ' Builds a comma list of the checked categories, e.g. Hi off with Hiwari and Kirikae on
          ' gives IN (Rent_TukigimeHiwariNew, Rent_TukigimeKirikae).
          Dim strIn As String = ""
          If MDL_F36_Main.m_Joken.chkHyoji_Hi = True Then
            If strIn <> "" Then
              strIn &= ","
            End If
            strIn &= genmHinSyuBnr.Rent_Higime
          End If
          If MDL_F36_Main.m_Joken.chkHyoji_Hiwari = True Then
            If strIn <> "" Then
              strIn &= ","
            End If
            strIn &= genmHinSyuBnr.Rent_TukigimeHiwariNew
          End If
          If MDL_F36_Main.m_Joken.chkHyoji_Kirikae = True Then
            If strIn <> "" Then
              strIn &= ","
            End If
            strIn &= genmHinSyuBnr.Rent_TukigimeKirikae
          End If

          strSQL.AppendLine(" HNS.HIN_SYU_BNR IN (" & strIn & ") AND ")
        End If

      End If

      strSQL.AppendLine(" SYUKKA.KAISYA_CD = '" & gstrKaiCd & "'")
      ' Sort by delivery date and time, then customer, order and line, which sets the order
      ' FncKousinSyukka processes and locks rows in.
      strSQL.AppendLine("ORDER BY SYUKKA.HAIT_YMD, JH.HAIT_TIME, SYUKKA.TOKSK_CD, SYUKKA.JDATA_NO, JB.LINE_NO ")

      ' Removing an absent table throws, which is swallowed, so the first read works and later
      ' reads replace the old table instead of merging into it.
      Try
        m_ds.Tables.Remove("syukka")
      Catch ex As Exception
      End Try

      If gcnnMain.ExecuteAdapter(strSQL.ToString, m_ds, "syukka") < Com01Def.Com01Err.Success Then
        PO_ErrMsg = "出荷情報の読み込みに失敗しました"
        Return iRtn
      End If

      m_dtSyukka = m_ds.Tables.Item("syukka")

      ' 終了日が期間自より前のデータを除く
      For intCntr As Integer = m_dtSyukka.Rows.Count - 1 To 0 Step -1
        With m_dtSyukka.Rows(intCntr)
          If CStr(.Item("END_YMD")).Trim <> "" Then
            ' Text comparison of yyyyMMdd strings, which orders like dates only when both sides
            ' are eight-digit; a blank END_YMD never reaches it.
            If CStr(.Item("END_YMD")).Trim < MDL_F36_Main.m_Joken.KikanFr Then
              m_dtSyukka.Rows.RemoveAt(intCntr)
            End If
          End If
        End With
      Next

      Return Com01Def.Com01Err.Success ' 0

    Catch ex As Exception
      ' Frame 0 is this method, so the message carries the exception text plus the declaring type
      ' and method name.
      Dim MyFrame As StackFrame = New StackTrace().GetFrame(0)
      PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                  MyFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                  MyFrame.GetMethod.Name
    End Try

    Return iRtn

  End Function

  ''' <summary>
  ''' Fills m_kikanList with one entry per day from dateKikanFr to dateKikanTo; an inverted period
  ''' leaves the list empty and still returns 0.
  ''' </summary>
  Private Function MakeKikanList(ByRef PO_ErrMsg As String) As Integer
    MakeKikanList = -255
    Try
      PO_ErrMsg = ""
      m_kikanList.Clear()

      ' Starts at 0, which matches no month, so the first day of the period always opens a month
      ' group.
      Dim iMonthTmp As Integer
      Dim dtCurr As Date = MDL_F36_Main.m_Joken.dateKikanFr
      Do While dtCurr <= MDL_F36_Main.m_Joken.dateKikanTo

        Dim dateKikan As New typKikan

        If iMonthTmp <> dtCurr.Month Then
          ' Last day of dtCurr's month: the first of the next month minus one day, which also
          ' handles December and leap years.
          Dim dateMonthLast As Date = New Date(dtCurr.AddMonths(1).Year, _
                                               dtCurr.AddMonths(1).Month, _
                                               1).AddDays(-1) '月末
          ' The month's column span ends at the month end or at the period end, whichever comes
          ' first; e.g. from the 25th of a 31-day month to the 10th of the next gives the 25th a
          ' span of 7 and the next 1st a span of 10.
          If dateMonthLast < MDL_F36_Main.m_Joken.dateKikanTo Then
            '該当月の日数が期間表示対象に満たない場合

            dateKikan.Initialize(dtCurr, DateDiff(DateInterval.Day, dtCurr, dateMonthLast) + 1)
          Else
            '該当月の日数が期間末日までの場合

            dateKikan.Initialize(dtCurr, DateDiff(DateInterval.Day, dtCurr, MDL_F36_Main.m_Joken.dateKikanTo) + 1)
          End If

          iMonthTmp = dtCurr.Month
        Else
          ' Other days keep ColSpan -1, marking them as inside the group opened earlier in the
          ' month.
          dateKikan.Initialize(dtCurr)
        End If

        m_kikanList.Add(dateKikan)
        dtCurr = dtCurr.AddDays(1)
      Loop

      Return Com01Def.Com01Err.Success '0

    Catch ex As Exception
      Dim MyFrame As StackFrame = New StackTrace().GetFrame(0)
      PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                  MyFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                  MyFrame.GetMethod.Name
    End Try

  End Function

  ''' <summary>
  ''' Applies the off-date changes held in m_dtSyukka to the database in one transaction; returns 0
  ''' on commit, otherwise -255 with PO_ErrMsg set.
  ''' </summary>
  Public Function FncKousinSyukka(ByRef PO_ErrMsg As String) As Integer
    Dim strSQL As New System.Text.StringBuilder
    Dim strDate As String               'システム時刻
    Dim iRtn As Integer

    ' The result starts at -255, so an exception or any early Return -255 leaves a non-success
    ' value that the Finally block rolls back on.
    FncKousinSyukka = -255

    Try
      PO_ErrMsg = ""

      m_clsUri = New CLS_D11_Uri(gcnnMain)        '売上Clsインスタンス作成
      m_clsToksk = New CLS_M32_Toksk(gcnnMain)
      m_UriList = New List(Of CLS_D11_Uri.gtypUriHd)

      '画面の初期化
      Dim clsKaisyu As CLS_M23_Kaisyu = Nothing
      ' FK23Uri.Initialize prepares the sales-entry helpers against the new m_clsUri before any
      ' slip is read.
      iRtn = FK23Uri.Initialize(m_clsUri, clsKaisyu, PO_ErrMsg)

      If iRtn <> Com01Def.Com01Err.Success Then
        Return -255
      End If

      If gcnnMain.BeginTrans <> Com01Def.Com01Err.Success Then
        PO_ErrMsg = "トランザクションの開始に失敗しました。"
        Return -255
      End If

      ' One server time stamps every row written in this run.
      strDate = gcnnMain.GetSvrTime(False)        'DBの時刻取得

      '出荷実績分ループ
      For intCntr As Integer = 0 To m_dtSyukka.Rows.Count - 1
        With m_dtSyukka.Rows(intCntr)

          '入力事業所判定
          If gstrInpJigyou.Trim <> CStr(.Item("JIGYOU_CD")).Trim AndAlso _
             gstrInpYaku <> genmYaku.OtherJigyoOK Then
            Continue For
          End If

          If CInt(.Item("HENK0_FL")) = 1 Then 'オフィス銘柄出荷残ありのデータの場合

            '出荷Noがキーの単票を取得 
            m_clsUri.m_Joken.Initialize()
            ' Looks up the sales slips generated from this shipment number; the list can hold
            ' several slips.
            m_clsUri.m_Joken.SyukkaDataNo = CInt(.Item("SYUKKA_DATA_NO"))
            m_clsUri.m_Joken.SimeType = genmSimeType.GetSykaData
            iRtn = m_clsUri.GetDenpyoLst(m_UriList, PO_ErrMsg, False)

            Select Case iRtn

              ' Success can mean zero slips, in which case the inner loop does nothing and only
              ' the shipment row is locked and updated.
              Case Com01Def.Com01Err.Success '　0      ''0件以上の値が返った場合
                Dim iBdLineNo As Integer
                For intCtr As Integer = 0 To m_UriList.Count - 1 '売上伝票を行単位で修正更新

                  ' Rebuilt from the row's OFF_YMD for each slip, so each slip starts from the
                  ' full shipment off-date list.
                  Dim offYmdList As List(Of String) = FK21.Make_OffYmdList(CStr(.Item("OFF_YMD")))

                  Dim blnEdit As Boolean = False
                  Dim udtUriHd As CLS_D11_Uri.gtypUriHd = Nothing
                  udtUriHd = m_UriList.Item(intCtr)

                  '確定OK　'会社、得意先単位で取得（出荷対象の現場単位では無い点に注意）
                  iRtn = GetTokskStruct(udtUriHd, PO_ErrMsg)
                  If iRtn <> Com01Def.Com01Err.Success Then
                    Return -255
                  End If

                  '売上単票のボディを調査
                  For iBdLineNo = 0 To udtUriHd.Bd.Count - 1

                    Dim udtUriBd As CLS_D11_Uri.gtypUriBd = Nothing
                    udtUriBd = udtUriHd.Bd.Item(iBdLineNo)

                    '対象の品種分類の場合
                    Select Case udtUriBd.HIN_SYU_BNR
                      ' Only the day-based, monthly daily-split and monthly switch rental lines
                      ' have their off dates recomputed; every other line passes through
                      ' unchanged.
                      Case genmHinSyuBnr.Rent_Higime, _
                           genmHinSyuBnr.Rent_TukigimeHiwariNew, _
                           genmHinSyuBnr.Rent_TukigimeKirikae
                        '在庫切替区分は除外

                        Dim blnRead As Boolean = False
                        ' Red (reversal) lines are left alone.
                        If udtUriBd.RENT_MEIS_TYPE <> genmRentMeisType.AkaMeis Then
                          blnRead = True
                        End If

                        If blnRead = True Then

                          ' Works on a copy so the trimming below does not shorten offYmdList,
                          ' which the other lines and BodyStructEdit still need in full.
                          Dim OffYmdAfterDelLst As New List(Of String)
                          'insert時に変更後のoff日リストを作成
                          For Ctr As Integer = 0 To offYmdList.Count - 1
                            OffYmdAfterDelLst.Add(offYmdList(Ctr))
                          Next

                          '明細期間を超えているoff日を排除していく
                          FK21.Trim_OffYmdLst_OutRange(OffYmdAfterDelLst, udtUriBd.KIKAN_FROM, udtUriBd.KIKAN_TO)

                          '排除後のoff日リストを取得(1つの文字列に置換）
                          Dim strOffYmdAfterDel As String = ""
                          ' Joined with a trailing space after each date, the same form
                          ' BodyStructEdit stores, so after Trim e.g. ["a","b"] and a stored "a b
                          ' " compare equal and the line is skipped.
                          For Ctr As Integer = 0 To OffYmdAfterDelLst.Count - 1
                            strOffYmdAfterDel &= OffYmdAfterDelLst(Ctr) & " "
                          Next

                          If strOffYmdAfterDel.Trim <> udtUriBd.OFF_YMD.Trim Then

                            ' Passes both the full shipment list and the trimmed list, since the
                            ' monthly switch calculation needs the full off dates as well as the
                            ' line's own.
                            iRtn = BodyStructEdit(udtUriHd, offYmdList, OffYmdAfterDelLst, udtUriBd, PO_ErrMsg)
                            If iRtn <> Com01Def.Com01Err.Success Then ' 0
                              Return -255
                            End If
                            blnEdit = True

                          End If

                        End If

                      Case Else

                        '処理なし

                    End Select

                    ' Writes the possibly edited line back so the slip's body list holds the
                    ' change before saving.
                    udtUriHd.Bd.Item(iBdLineNo) = udtUriBd

                  Next

                  ' A slip is checked, retotalled and saved only when at least one of its lines
                  ' changed.
                  If blnEdit = True Then

                    '取引先マスタ、得意先マスタから該当伝票の数量・単価チェック用の構造体を作成(商品CDから１つマスター特定）
                    iRtn = ErrCheck_Edit(udtUriHd, _
                                         CStr(.Item("HIN_CD")).Trim, _
                                         CStr(.Item("HIN_NM1")).Trim, PO_ErrMsg)
                    If iRtn <> Com01Def.Com01Err.Success Then
                      Return -255
                    End If

                    '金額計算処理
                    iRtn = UpdateBdList(udtUriHd, PO_ErrMsg)
                    If iRtn <> Com01Def.Com01Err.Success Then ' 0
                      Return -255
                    End If

                    '売上伝票をD11、D12に更新する処理 
                    iRtn = m_clsUri.UpdateOneDenpyo(udtUriHd, _
                                                    strDate, False, PO_ErrMsg, False, False, False, True)
                    If iRtn = -150 Then
                      Return -255
                    ElseIf iRtn = -100 Then
                      Return -255
                    ElseIf iRtn <> Com01Def.Com01Err.Success Then
                      Return -255
                    End If

                  End If

                Next

              ' Code 15 means the slip is gone; nothing is saved for it, and the row still gets
              ' locked and its shipment updated below.
              Case Com01Def.Com01Err.Inv  '15
                'ほかのケース２．売上伝票で（更新の場合）の％削除データ
                '　　　　　　　　　　　　（新規の場合）引当を行う前に、売上伝票を物理削除
              Case Else

                'この場合、更新やり直し
                Return -255

            End Select

          End If

          '搬入情報、帳票は変更なしのため、スルー

          '受注ヘッダのロック
          iRtn = Lock_D06_JYU_HD(CInt(.Item("JDATA_NO")), PO_ErrMsg)
          If iRtn < Com01Def.Com01Err.Success Then '0
            Return -255
          End If

          '受注出荷履歴（ロック）
          iRtn = Lock_D08_JYU_SYUKKA(m_dtSyukka.Rows(intCntr), PO_ErrMsg)
          If iRtn < Com01Def.Com01Err.Success Then '0
            Return -255
          End If

          '受注出荷履歴（出荷済区分更新）
          iRtn = Update_D08_JYU_SYUKKA(m_dtSyukka.Rows(intCntr), strDate, PO_ErrMsg)
          If iRtn < Com01Def.Com01Err.Success Then ' 0
            Return -255
          End If

        End With
      Next

      ' Commit happens once after every row, so the run is all or nothing.
      If gcnnMain.Commit() <> Com01Def.Com01Err.Success Then
        PO_ErrMsg = "コミットに失敗しました。"
        Return -255
      End If
      Return Com01Def.Com01Err.Success ' 0

    Catch ex As Exception
      Dim MyFrame As StackFrame = New StackTrace().GetFrame(0)
      PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                  MyFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                  MyFrame.GetMethod.Name
    Finally
      ' Rolls back whenever the result is not success, including failures before the transaction
      ' was begun.
      If FncKousinSyukka <> Com01Def.Com01Err.Success Then
        gcnnMain.RollBack()
      End If
    End Try

  End Function

  ''' <summary>
  ''' 排他ロック
  ''' </summary>
  Private Function Lock_D06_JYU_HD(ByVal PI_JDataNo As Integer, _
                                   ByRef PO_ErrMsg As String) As Integer

    ' Takes an update lock on one order header row with SELECT ... WITH (UPDLOCK); inside the
    ' caller's transaction the lock lasts until commit or rollback.
    Dim strSQL As New System.Text.StringBuilder
    Dim iRtn As Com01Def.Com01Err
    Dim dataSet As System.Data.DataSet

    Try
      PO_ErrMsg = ""

      strSQL.Length = 0
      strSQL.AppendLine("SELECT CNTER FROM D06_JYU_HD WITH (UPDLOCK) ")
      strSQL.AppendLine("WHERE ")
      strSQL.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")
      strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "'")

      dataSet = New Data.DataSet
      iRtn = gcnnMain.ExecuteAdapter(strSQL.ToString, dataSet, "")

      ' Lock conflict and SQL errors give -255, but a missing row gives 15, which callers testing
      ' < 0 treat as success.
      If iRtn = Com01Def.Com01Err.LockErr Then  'LOCK中の場合
        PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません　（受注ヘッダ　受注ﾃﾞｰﾀNo= " & PI_JDataNo & "）"
        Return -255
      ElseIf iRtn = Com01Def.Com01Err.Inv Then
        PO_ErrMsg = "他の端末または他の処理により削除されています　（受注ヘッダ　受注ﾃﾞｰﾀNo= " & PI_JDataNo & "）"
        Return Com01Def.Com01Err.Inv '15
      ElseIf iRtn <> Com01Def.Com01Err.Success Then 'SQL ERR
        PO_ErrMsg = "見積受注データのロックに失敗しました　（受注ヘッダ　受注ﾃﾞｰﾀNo= " & PI_JDataNo & "）"
        Return -255
      End If

      '取得データの破棄
      dataSet.Dispose()
      dataSet = Nothing

      Return Com01Def.Com01Err.Success '0

    Catch ex As Exception
      Dim MyFrame As StackFrame = New StackTrace().GetFrame(0)
      PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                  MyFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                  MyFrame.GetMethod.Name
    End Try

    Return -255

  End Function

  ''' <summary>
  ''' Same update-lock pattern on one shipment history row, keyed by the row's SYUKKA_DATA_NO.
  ''' </summary>
  Private Function Lock_D08_JYU_SYUKKA(ByRef PI_dr As DataRow, _
                                       ByRef PO_ErrMsg As String) As Integer

    Dim strSQL As New System.Text.StringBuilder
    Dim iRtn As Com01Def.Com01Err
    Dim dataSet As System.Data.DataSet

    Try
      PO_ErrMsg = ""

      strSQL.Length = 0
      strSQL.AppendLine("SELECT CNTER FROM D08_JYU_SYUKKA WITH (UPDLOCK) ")
      strSQL.AppendLine("WHERE ")
      strSQL.AppendLine(" SYUKKA_DATA_NO = " & CInt(PI_dr("SYUKKA_DATA_NO")) & " AND ")
      strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "'")

      dataSet = New Data.DataSet
      iRtn = gcnnMain.ExecuteAdapter(strSQL.ToString, dataSet, "")

      If iRtn = Com01Def.Com01Err.LockErr Then  'LOCK中の場合
        PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません　（受注出荷履歴　出荷No= " & CInt(PI_dr("SYUKKA_DATA_NO")) & "）"
        Return -255
      ElseIf iRtn = Com01Def.Com01Err.Inv Then
        PO_ErrMsg = "他の端末または他の処理により削除されています　（受注出荷履歴　出荷No= " & CInt(PI_dr("SYUKKA_DATA_NO")) & "）"
        Return -255
      ElseIf iRtn <> Com01Def.Com01Err.Success Then 'SQL ERR
        PO_ErrMsg = "見積受注データのロックに失敗しました　（受注出荷履歴　出荷No= " & CInt(PI_dr("SYUKKA_DATA_NO")) & "）"
        Return -255
      End If

      '取得データの破棄
      dataSet.Dispose()
      dataSet = Nothing

      Return Com01Def.Com01Err.Success '0

    Catch ex As Exception
      Dim MyFrame As StackFrame = New StackTrace().GetFrame(0)
      PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                  MyFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                  MyFrame.GetMethod.Name
    End Try

    Return -255

  End Function

  ''' <summary>
  ''' 受注明細レコードの出荷済更新
  ''' （　残数計算　）
  ''' </summary>
  Private Function Update_JYU_HD_BD(ByRef PI_dr As DataRow, _
                                    ByRef PI_MntYmd As String, _
                                    ByRef PO_ErrMsg As String) As Integer

    ' Resets an order body line's shipment flag from the total shipped quantity, then bumps the
    ' order header's counter and stamps; both statements run on the open connection.
    Dim strSQL As New System.Text.StringBuilder
    Dim iRtn As Com01Def.Com01Err
    Dim dataSet As System.Data.DataSet
    Dim dblSyukkaSumi As Decimal = 0

    Try
      PO_ErrMsg = ""

      '対象受注ＮＯの出荷済数量を取得
      strSQL.Length = 0
      strSQL.AppendLine("SELECT ")
      ' IsNull makes a detail with no shipment history sum to 0.
      strSQL.AppendLine(" IsNull(SUM(SYUKKA.URI_SUR), 0) AS SYUKKA_SUR ")
      strSQL.AppendLine("FROM ")
      strSQL.AppendLine(" D08_JYU_SYUKKA AS SYUKKA ")
      strSQL.AppendLine("WHERE ")
      strSQL.AppendLine(" SYUKKA.JDATA_NO = " & CInt(PI_dr("JDATA_NO")) & " AND ")
      strSQL.AppendLine(" SYUKKA.JMEI_SEQ = " & CInt(PI_dr("JMEI_SEQ")) & " AND ")
      strSQL.AppendLine(" SYUKKA.KAISYA_CD = '" & gstrKaiCd & "'")

      dataSet = New DataSet
      iRtn = gcnnMain.ExecuteAdapter(strSQL.ToString, dataSet, "")
      If iRtn < Com01Def.Com01Err.Success Then '0
        PO_ErrMsg = "出荷済数の取得に失敗しました"
        Return -255
      End If

      ' A 15 result means no row came back, treated as nothing shipped.
      If iRtn = Com01Def.Com01Err.Inv Then
        dblSyukkaSumi = 0
      Else
        dblSyukkaSumi = CDec(dataSet.Tables(0).Rows(0).Item("SYUKKA_SUR"))
      End If

      strSQL.Length = 0
      ' Flag 0 when the summed quantity is 0, otherwise 2, with no distinction between partial and
      ' full shipment.
      If dblSyukkaSumi = 0 Then
        strSQL.AppendLine("UPDATE D07_JYU_BD SET SYUKKA_FL = 0, ")
      Else
        strSQL.AppendLine("UPDATE D07_JYU_BD SET SYUKKA_FL = 2, ")
      End If

      strSQL.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
      strSQL.AppendLine(" INPMAN = '" & gstrInpMan & "' ")
      strSQL.AppendLine("WHERE ")
      strSQL.AppendLine(" JDATA_NO = " & CInt(PI_dr("JDATA_NO")) & " AND ")
      strSQL.AppendLine(" JMEI_SEQ = " & CInt(PI_dr("JMEI_SEQ")) & " AND ")
      strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "'")

      iRtn = gcnnMain.RunSql(strSQL.ToString, 0)
      If iRtn <> Com01Def.Com01Err.Success Then '0
        PO_ErrMsg = "受注ボディの更新に失敗しました"
        Return -255
      End If

      '取得データの破棄
      dataSet.Dispose()
      dataSet = Nothing

      strSQL.Length = 0
      strSQL.AppendLine("UPDATE D06_JYU_HD SET ")
      strSQL.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
      strSQL.AppendLine(" INPMAN = '" & gstrInpMan & "', ")
      ' Incrementing CNTER marks the header as changed for readers that compare the counter.
      strSQL.AppendLine(" CNTER = (CNTER+1) ")
      strSQL.AppendLine("WHERE ")
      strSQL.AppendLine(" JDATA_NO = " & CInt(PI_dr("JDATA_NO")) & " AND ")
      strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "'")

      iRtn = gcnnMain.RunSql(strSQL.ToString, 0)
      If iRtn <> Com01Def.Com01Err.Success Then '0
        PO_ErrMsg = "受注ヘッダの更新に失敗しました"
        Return -255
      End If

      Return Com01Def.Com01Err.Success ' 0

    Catch ex As Exception
      Dim MyFrame As StackFrame = New StackTrace().GetFrame(0)
      PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                  MyFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                  MyFrame.GetMethod.Name
    End Try

    Return -255

  End Function

  ''' <summary>
  ''' 受注出荷履歴レコードの出荷済更新
  ''' （該当行のフラグ更新）
  ''' </summary>
  Private Function Update_D08_JYU_SYUKKA(ByRef PI_dr As DataRow, _
                                         ByRef PI_MntYmd As String, _
                                         ByRef PO_ErrMsg As String) As Integer

    ' Overwrites only OFF_YMD and the maintenance stamps of one shipment history row, using the
    ' trimmed OFF_YMD from the DataRow.
    Dim strSQL As New System.Text.StringBuilder

    Try
      PO_ErrMsg = ""

      strSQL.Length = 0
      strSQL.AppendLine("UPDATE D08_JYU_SYUKKA SET ")
      strSQL.AppendLine(" OFF_YMD = '" & CStr(PI_dr("OFF_YMD")).Trim & "', ")
      strSQL.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
      strSQL.AppendLine(" INPMAN = '" & gstrInpMan & "' ")
      strSQL.AppendLine("WHERE ")
      strSQL.AppendLine(" SYUKKA_DATA_NO = " & CInt(PI_dr("SYUKKA_DATA_NO")) & " AND ")
      strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "'")
      If gcnnMain.RunSql(strSQL.ToString, 0) <> Com01Def.Com01Err.Success Then
        PO_ErrMsg = "出荷情報の更新に失敗しました"
        Return -255
      End If

      Return Com01Def.Com01Err.Success ' 0

    Catch ex As Exception
      Dim MyFrame As StackFrame = New StackTrace().GetFrame(0)
      PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                  MyFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                  MyFrame.GetMethod.Name
    End Try

    Return -255

  End Function

  ''' <summary>
  ''' 倉庫商品累計の更新
  ''' </summary>
  Private Function Update_R31_SOUKO_HIN(ByRef PI_dr As DataRow, _
                                        ByRef PI_MntYmd As String, _
                                        ByRef PO_ErrMsg As String) As Integer

    ' Either deletes or re-tags the warehouse item records of kind 'B' for this shipment number,
    ' depending on the row's DEL_BTN value.
    Dim strSQL As New System.Text.StringBuilder

    Try
      PO_ErrMsg = ""

      If CInt(PI_dr("DEL_BTN")) = 1 Then

        '物理削除
        strSQL.Length = 0
        strSQL.AppendLine("DELETE FROM R31_SOUKO_HIN ")
        strSQL.AppendLine("WHERE ")
        strSQL.AppendLine(" DEN_BNR_CD = 'B' AND ")
        strSQL.AppendLine(" DATA_NO = " & CInt(PI_dr("SYUKKA_DATA_NO")) & " AND ")
        strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "'")
        If gcnnMain.RunSql(strSQL.ToString, 0) <> Com01Def.Com01Err.Success Then
          PO_ErrMsg = "倉庫商品累計の削除に失敗しました"
          Return -255
        End If


      Else

        '更新
        strSQL.Length = 0
        strSQL.AppendLine("UPDATE R31_SOUKO_HIN SET ")
        ' The item type class is read again from M62_HIN_SYU for the row's item type code, so the
        ' record follows any change of that code.
        strSQL.AppendLine(" HIN_SYU_BNR = (SELECT HIN_SYU_BNR FROM M62_HIN_SYU WHERE HIN_SYU_CD = '" & CStr(PI_dr("HIN_SYU_CD")).Trim & "' AND KAISYA_CD = '" & gstrKaiCd & "'), ")
        strSQL.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
        strSQL.AppendLine(" INPMAN = '" & gstrInpMan & "' ")
        strSQL.AppendLine("WHERE ")
        strSQL.AppendLine(" DEN_BNR_CD = 'B' AND ")
        strSQL.AppendLine(" DATA_NO = " & CInt(PI_dr("SYUKKA_DATA_NO")) & " AND ")
        strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "'")

        If gcnnMain.RunSql(strSQL.ToString, 0) <> Com01Def.Com01Err.Success Then
          PO_ErrMsg = "倉庫商品累計の更新に失敗しました"
          Return -255
        End If

      End If

      Return Com01Def.Com01Err.Success ' 0

    Catch ex As Exception
      Dim MyFrame As StackFrame = New StackTrace().GetFrame(0)
      PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                  MyFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                  MyFrame.GetMethod.Name
    End Try

    Return -255

  End Function

  ''' <summary>
  ''' 伝票のエラーチェック
  ''' </summary>
  Private Function ErrCheck_Edit(ByVal PI_UriHd As CLS_D11_Uri.gtypUriHd, _
                                 ByVal PI_HinCd As String, _
                                 ByVal PI_HinNm As String, _
                                 ByRef PO_ErrMsg As String) As Integer

    ' Rejects a slip that may not be edited, returning -255 with a message naming the item; 0
    ' means every check passed.
    Try
      PO_ErrMsg = ""

      '最低年月日
      If Trim(gunyINP_MIN_YMD) <> "" Then
        ' The input date limits compare as text with DEN_YMD; a blank limit disables its check.
        If gunyINP_MIN_YMD > PI_UriHd.DEN_YMD Then
          PO_ErrMsg = "商品CD【" & PI_HinCd.Trim & "】  商品名【" & PI_HinNm.Trim & "】" & vbNewLine
          PO_ErrMsg = PO_ErrMsg & "指定されたデータは、売上日が入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。"
          Return -255
        End If
      End If

      '最大年月日
      If Trim(gunyINP_MAX_YMD) <> "" Then
        If PI_UriHd.DEN_YMD > gunyINP_MAX_YMD Then
          PO_ErrMsg = "商品CD【" & PI_HinCd.Trim & "】  商品名【" & PI_HinNm.Trim & "】" & vbNewLine
          PO_ErrMsg = PO_ErrMsg & "指定されたデータは、売上日が入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、修正できません。"
          Return -255
        End If
      End If

      '請求確定日　（初期化されてない）
      If Trim(m_TargetToksk.SEIQ_KAKUTEI_YMD) <> "" Then

        Dim strCheckYmd As String = Com06_99toDD(m_TargetToksk.SEIQ_KAKUTEI_YMD)
        Dim strSIME_YMD As String = Com06_99toDD(PI_UriHd.SIME_YMD)
        Dim strSIME_YMDSlash As String = ToYMDFormat(strSIME_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

        ' A confirmation date before the slip's closing date means not yet confirmed; on or after
        ' it the edit is blocked unless confirmed-edit permission is Ari.
        Select Case strCheckYmd

          Case Is < strSIME_YMD '未確定

          Case strSIME_YMD

            If gunySEIQKYOKA_KBN <> genmKyokaKbn.Ari Then
              PO_ErrMsg = "商品CD【" & PI_HinCd.Trim & "】  商品名【" & PI_HinNm.Trim & "】" & vbNewLine
              PO_ErrMsg = PO_ErrMsg & strSIME_YMDSlash & "の請求確定済みです。" & vbNewLine & "修正できません。"
              Return -255
            End If

          Case Is > strSIME_YMD

            If gunySEIQKYOKA_KBN <> genmKyokaKbn.Ari Then
              PO_ErrMsg = "商品CD【" & PI_HinCd.Trim & "】  商品名【" & PI_HinNm.Trim & "】" & vbNewLine
              PO_ErrMsg = PO_ErrMsg & strSIME_YMDSlash & "の請求確定済みです。" & vbNewLine & "修正できません。"
              Return -255
            End If

        End Select

      End If

      '別事業所製品の確定修正
      If gstrInpYaku <> genmYaku.OtherJigyoOK Then
        '別事業所処理OK ではない場合
        If gstrInpJigyou.Trim <> "" AndAlso PI_UriHd.JIGYOU_CD.Trim <> "" AndAlso _
           gstrInpJigyou.Trim <> PI_UriHd.JIGYOU_CD.Trim Then
          '他事業所売上伝票の場合
          '入力担当者の事業所≠伝票事業所の場合
          PO_ErrMsg = "指定された売上伝票の事業所は、ログイン担当者の事業所と異なるため、修正できません。"
          Return -255
        End If
      End If

      '　転記済かどうかのチェック
      If PI_UriHd.TENSO_FL = genmTensoFl.Sumi Then
        If gunyTENKIKYOKA_KBN <> genmKyokaKbn.Ari Then
          PO_ErrMsg = "商品CD【" & PI_HinCd.Trim & "】  商品名【" & PI_HinNm.Trim & "】" & vbNewLine
          PO_ErrMsg = PO_ErrMsg & "指定されたデータは転記済みのため、修正できません。"
          Return -255
        End If
      End If

      Return Com01Def.Com01Err.Success '0

    Catch ex As Exception
      Dim MyFrame As StackFrame = New StackTrace().GetFrame(0)
      PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                  MyFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                  MyFrame.GetMethod.Name
    End Try

    Return -255

  End Function

  ''' <summary>
  ''' 得意先マスター・取引先マスター構造体取得（得意先は現場ではないので意味無し）
  ''' </summary>
  ''' <remarks>クラスではなく、処理用の構造体にデータをセット</remarks>
  Private Function GetTokskStruct(ByVal PI_UriHd As CLS_D11_Uri.gtypUriHd, _
                                  ByRef PO_ErrMsg As String) As Integer
    ' Copies the customer master record of the slip's TOKSK_CD into m_TargetToksk; 15 for a
    ' missing customer and -255 for other failures are returned unchanged.
    Try
      '構造体を初期化
      m_TargetToksk.Initialize(False)

      '得意先マスターを読み込み
      Select Case m_clsToksk.GetOneToksk(PI_UriHd.TOKSK_CD, PO_ErrMsg, MstDef.defFindSiyoKbn.All)
        Case Com01Def.Com01Err.Success  ' 0
          m_TargetToksk = m_clsToksk.myData
        Case Com01Def.Com01Err.Inv ' 15
          Return Com01Def.Com01Err.Inv
        Case Else
          Return -255
      End Select

      Return Com01Def.Com01Err.Success '0

    Catch ex As Exception
      Dim MyFrame As StackFrame = New StackTrace().GetFrame(0)
      PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                  MyFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                  MyFrame.GetMethod.Name
    End Try

    Return -255

  End Function


  ''' <summary>
  ''' Bodyを再計算
  ''' </summary>
  ''' <param name="PI_UriHd">伝票全体（ヘッダ　※得意先・取引先マスタの取得処理のみ使用するが、引数にすると売上テーブルに与える影響があるため型を合わせておく）</param>
  ''' <param name="PI_allOffYmdList">出荷のoff日付の配列</param>
  ''' <param name="PI_offYmdList">編集結果のoff日付の配列（複数のケース）</param>
  ''' <param name="PO_UriBd">明細行情報</param>
  ''' <param name="PO_ErrMsg">エラーメッセージ</param>
  ''' <returns>0:正常 それ以外:エラー</returns>
  ''' <remarks>削除処理用</remarks>
  Private Function BodyStructEdit(ByVal PI_UriHd As CLS_D11_Uri.gtypUriHd, _
                                  ByVal PI_allOffYmdList As List(Of String), _
                                  ByVal PI_offYmdList As List(Of String), _
                                  ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd, _
                                  ByRef PO_ErrMsg As String) As Integer

    '表示用off日編集
    Dim strOffDayAll As String = ""
    ' Decimal although its name suggests an integer, so fractional day counts from CalcNobeNissu
    ' are kept.
    Dim iNobeNissu As Decimal

    Try
      PO_ErrMsg = ""

      ' Stores the new off dates as space-separated text with a trailing space, the form
      ' FncKousinSyukka compares against.
      For i As Integer = 0 To PI_offYmdList.Count - 1
        strOffDayAll &= PI_offYmdList(i) & " "
      Next
      PO_UriBd.OFF_YMD = strOffDayAll

      'データに設定
      PO_UriBd.OFF_YMD_Lst = PI_offYmdList

      '保証以外を更新
      Select Case PO_UriBd.HIN_SYU_BNR

        Case genmHinSyuBnr.Rent_Higime
          If FK23Uri.SetNissu_Higime(PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO, PO_UriBd.OFF_YMD_Lst, PO_UriBd.TUKISU, PO_UriBd.NISSU, PO_ErrMsg) < 0 Then
            Return -255
          End If

        Case genmHinSyuBnr.Rent_TukigimeHiwariNew
          If PI_UriHd.SIME_TYPE = genmSimeType.Tudo Then
            '日付締め
            If FK23Uri.SetNissu_Hiwari_Tudo(PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO, PO_UriBd.OFF_YMD_Lst, PO_UriBd.TUKISU, PO_UriBd.NISSU, PO_ErrMsg) < 0 Then
              Return -255
            End If
          Else
            'いまのところ、月末締め
            If FK23Uri.SetNissu_Hiwari_Tuki(PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO, PO_UriBd.OFF_YMD_Lst, PO_UriBd.TUKISU, PO_UriBd.NISSU, PO_ErrMsg) < 0 Then
              Return -255
            End If
          End If

        Case genmHinSyuBnr.Rent_TukigimeKirikae
          If PI_UriHd.SIME_TYPE = genmSimeType.Tudo Then
            '日付締め

            If FK23Uri.SetNissuTanka_Kirikae_Tudo(PI_UriHd.START_YMD, PO_UriBd.KIKAN_TO, strOffDayAll, _
                                                  PI_UriHd.M32_HOSYO_SEIQ_FL, _
                                                  PO_UriBd.JyuKirikaeNissu, PO_UriBd.JyuHosyoNissu, _
                                                  PO_UriBd.JyuTanka, PO_UriBd.JyuTankaHiwari, PO_UriBd, PO_ErrMsg) < 0 Then
              Return -255
            End If
          Else
            'いまのところ、月末締め

            Dim intUriDenpyo As Integer

            ' Tells the switch calculation whether the slip is tied to a return record (1) or not
            ' (0).
            If PI_UriHd.HENK_DATA_NO = 0 Then
              intUriDenpyo = 0
            Else
              intUriDenpyo = 1
            End If

            ' Unlike strOffDayAll, this list has single spaces and no trailing space, e.g.
            ' ["a","b"] becomes "a b".
            Dim strAllOffYmd As String = ""
            For i As Integer = 0 To PI_allOffYmdList.Count - 1
              strAllOffYmd &= If(i <> 0, " ", "") & PI_allOffYmdList(i)
            Next

            ' Single contracts take the shipment formula; continuing contracts also pass the
            ' line's start and the trimmed off dates.
            If PI_UriHd.KEIZOKU_FL = genmKeizokuFl.Tandoku Then
              If FK23Uri.SetNissuTanka_Kirikae_Syukka(intUriDenpyo, strAllOffYmd, PI_UriHd.START_YMD, PO_UriBd.KIKAN_TO, _
                                                      PI_UriHd.M32_HOSYO_SEIQ_FL, _
                                                      PO_UriBd.JyuKirikaeNissu, PO_UriBd.JyuHosyoNissu, _
                                                      PO_UriBd.JyuTanka, PO_UriBd.JyuTankaHiwari, PO_UriBd, PO_ErrMsg) < 0 Then
                Return -255
              End If
            Else
              If FK23Uri.SetNissuTanka_Kirikae_Keizoku(intUriDenpyo, _
                                                       strAllOffYmd, _
                                                       PI_UriHd.START_YMD, PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO, _
                                                       PI_offYmdList, _
                                                       PI_UriHd.M32_HOSYO_SEIQ_FL, _
                                                       PO_UriBd.JyuKirikaeNissu, PO_UriBd.JyuHosyoNissu, _
                                                       PO_UriBd.JyuTanka, PO_UriBd.JyuTankaHiwari, PO_UriBd, PO_ErrMsg) < 0 Then
                Return -255
              End If
            End If
          End If

      End Select

      '本体部計算　同じ所を使用（Bodyの金額再計算）
      '本体部
      FK23Uri.AutoCalc_Kin(PI_UriHd, PO_UriBd, "エラー表示する")

      FK23Uri.AutoCalc_Genka(PI_UriHd, PO_UriBd, "エラー表示する")

      '消費税計算　(税転嫁も消費税のため、ここで再計算）
      FK23Uri.AutoCalc_LineZei(PO_UriBd.KIN, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL, PO_UriBd.ZEIRIT, PO_UriBd.ZEIOFF, PO_UriBd.ZEI)
      FK23Uri.AutoCalc_LineZei(PO_UriBd.GENKA, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL, PO_UriBd.ZEIRIT, PO_UriBd.GEN_ZEIOFF, PO_UriBd.GEN_ZEI)

      '一括消費税用の消費税額を保存
      If PI_UriHd.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
        PO_UriBd.IKKATUZEI = PO_UriBd.ZEI
      Else
        PO_UriBd.IKKATUZEI = 0
      End If

      ' CNTER -1 and Upd make the save rewrite this line, while Skip leaves its base line
      ' untouched.
      PO_UriBd.CNTER = -1
      PO_UriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
      PO_UriBd.KihonLine.KousinSiji = CLS_D11_Uri.enmKouSiji.Skip

      '計算上の注意
      '数量・値段変更　→　即金額→消費税（単独・内消費税）計算処理再実行！

      '保証データの更新（保証延日数を再計算）
      FK21.CalcNobeNissu(PO_UriBd.HosyoLine.KIKAN_FROM, PO_UriBd.HosyoLine.KIKAN_TO, iNobeNissu, 0, 0)

      ' Fixed mode prices guarantee by quantity, unit price and days; rate mode takes the item
      ' rate of the line's cost and amount, so it must follow the amount recalculation above.
      If PO_UriBd.Hin_HOSYO_TYPE_FL = genmHosyoTypeFl.TeiGaku Then
        '定額方式

        '保証料（原価）
        FK23Uri.AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.SUR, PO_UriBd.HosyoLine.GENTANKA, iNobeNissu, PI_UriHd.M32_KNG_HSU_FL, PO_UriBd.HosyoLine.GENKA)

        '保証料（売上）
        FK23Uri.AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.SUR, PO_UriBd.HosyoLine.TANKA, iNobeNissu, PI_UriHd.M32_KNG_HSU_FL, PO_UriBd.HosyoLine.KIN)

      Else
        '料率方式

        '保証料（原価）
        FK23Uri.AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.GENKA, PO_UriBd.Hin_HOSYO_RITU, _
                                  genmKngHsuFl.UpDown, PO_UriBd.HosyoLine.GENKA)

        '保証料（売上）
        FK23Uri.AutoCalc_HosyoKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.KIN, PO_UriBd.Hin_HOSYO_RITU, _
                                  PI_UriHd.M32_KNG_HSU_FL, PO_UriBd.HosyoLine.KIN)

      End If

      '保証延日数（画面には表示されていない）
      PO_UriBd.HosyoLine.NISSU = iNobeNissu

      '消費税計算　(税転嫁も消費税のため、ここで再計算）
      FK23Uri.AutoCalc_LineZei(PO_UriBd.HosyoLine.KIN, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL, PO_UriBd.HosyoLine.ZEIRIT, PO_UriBd.HosyoLine.ZEIOFF, PO_UriBd.HosyoLine.ZEI)
      FK23Uri.AutoCalc_LineZei(PO_UriBd.HosyoLine.GENKA, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL, PO_UriBd.HosyoLine.ZEIRIT, PO_UriBd.HosyoLine.GEN_ZEIOFF, PO_UriBd.HosyoLine.GEN_ZEI)

      '一括消費税用の消費税額を保存
      If PI_UriHd.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
        PO_UriBd.HosyoLine.IKKATUZEI = PO_UriBd.HosyoLine.ZEI
      Else
        PO_UriBd.HosyoLine.IKKATUZEI = 0
      End If

      '保証行
      PO_UriBd.HosyoLine.CNTER = -1
      PO_UriBd.HosyoLine.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd

      Return Com01Def.Com01Err.Success '　0

    Catch ex As Exception
      Dim MyFrame As StackFrame = New StackTrace().GetFrame(0)
      PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                  MyFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                  MyFrame.GetMethod.Name
    End Try

    Return -255

  End Function


  ''' <summary>
  ''' 伝票行の金額、消費税額をセット
  ''' </summary>
  Private Function UpdateBdList(ByRef PO_UriHd As CLS_D11_Uri.gtypUriHd, _
                               ByRef PO_ErrMsg As String) As Integer
    ' Recomputes slip-level totals and tax after line edits, passing a clone of the header as the
    ' before state.
    Dim udtOldUriHd As CLS_D11_Uri.gtypUriHd

    Try
      PO_ErrMsg = ""

      '旧データ
      udtOldUriHd = New CLS_D11_Uri.gtypUriHd
      udtOldUriHd.Initialize()
      ' Clone replaces the initialized value, so the snapshot equals the edited header on entry to
      ' SetBdList_DenpyoZei.
      udtOldUriHd = PO_UriHd.Clone

      ' Totals and tax follow the slip's tax mode, tax rounding flag and cost flag; a non-success
      ' result gives -255 with PO_ErrMsg as the class set it.
      If m_clsUri.SetBdList_DenpyoZei(PO_UriHd.TAX_PROC_FL, PO_UriHd.M32_TAX_HSU_FL, PO_UriHd.GENKAKE_FL, False, Nothing, PO_UriHd, udtOldUriHd, PO_ErrMsg) <> Com01Def.Com01Err.Success Then
        Return -255
      End If

      '戻り値
      Return Com01Def.Com01Err.Success

    Catch ex As Exception

      Dim MyFrame As StackFrame = New StackTrace().GetFrame(0)
      PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                  MyFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                  MyFrame.GetMethod.Name
    End Try

    Return -255

  End Function


End Module

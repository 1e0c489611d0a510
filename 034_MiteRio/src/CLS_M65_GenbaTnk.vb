' Reads, inserts, updates and deletes rows of the M65_GENBA_HIN_TNK table, always restricted to
' KAISYA_CD = gstrKaiCd, and sends all SQL through the Com01 instance passed to the constructor.
' Reads are built by FncMakeSqlRead from the shared m_Joken conditions, so callers fill m_Joken
' before GetGenbaTnk, while GetOneGenbaTnk overwrites it with its own keys. SetToStruct copies
' result rows into gtypGenbaTnk values. FncUpdate and FncDelete first call FncLockMyRec, which
' takes an update lock on the row and, for updates, compares CNTER with the caller's copy. Each
' write either runs its own transaction or joins the caller's, depending on PI_CanCommit.
Option Explicit On

Imports System.Text
Imports MiteRio.Com01Def
Imports MiteRio.MstDef

''' <summary>
''' メニスコード：６５１（現場別商品単価マスタ）
''' </summary>
''' <remarks></remarks>
Public Class CLS_M65_GenbaTnk

    '定数
    Private Const C_CLASS_NAME As String = "CLS_M65_001"

    '変数
    Public m_Com01 As Com01
    '検索用パラメーターデータ
    Public m_Joken As gtypSearch
    ''' <summary>
    ''' Search conditions read by FncMakeSqlRead; an empty string in any code field drops that
    ''' filter from the WHERE clause.
    ''' </summary>
    Public Structure gtypSearch
        Dim TokskCd As String
        Dim GenbaCd As String
        ''' <summary>
        ''' HinCd1 and HinCd2 are the inclusive lower and upper bounds of an HIN_CD range, and
        ''' either bound may be left empty on its own.
        ''' </summary>
        Dim HinCd1 As String
        Dim HinCd2 As String
        Dim HinSiyoKbn As MstDef.defFindSiyoKbn

        ''' <summary>
        ''' Clears every filter, so a read that follows returns all rows for the company.
        ''' </summary>
        Sub Initialize()
            TokskCd = ""
            GenbaCd = ""
            HinCd1 = ""
            HinCd2 = ""
            HinSiyoKbn = MstDef.defFindSiyoKbn.All
        End Sub
    End Structure

    '現場商品単価マスタデータ用構造体

    Public Structure gtypGenbaTnk
        ''' <summary>
        ''' TOKSK_CD, GENBA_CD and HIN_CD, together with KAISYA_CD, are the columns that every
        ''' update, delete and lock statement matches on.
        ''' </summary>
        Dim TOKSK_CD As String                '得意先コード
        Dim GENBA_CD As String                '現場コード
        Dim HIN_CD As String                  '品名コード
        Dim URI_TNK_NUKI As Decimal           '売り単価（抜）
        Dim URI_TNK_NUKI_RENT As Decimal      '売り単価（抜）_レンタル
        Dim URI_TNK_NUKI_HI As Decimal        '売り単価（抜）_費用
        Dim URI_TNK_NUKI_TUKI As Decimal      '売り単価（抜）_付
        Dim URI_TNK_NUKI_KIHON As Decimal     '売り単価（抜）_基本
        Dim URI_TNK_NUKI_HOSYO As Decimal     '売り単価（抜）_保証
        ''' <summary>
        ''' These name fields come from the left-joined master tables and are read-only here; insert
        ''' and update never write them back.
        ''' </summary>
        Dim TOKSK_RM As String                '得意先略名
        Dim GENBA_RM As String                '現場略名
        Dim GENBA_NM1 As String               '現場名1
        Dim GENBA_NM2 As String               '現場名2
        Dim HIN_RM As String                  '品名略名
        Dim HIN_NM As String                  '品名名
        ''' <summary>
        ''' Holds the timestamp as text in the form yyyy/MM/dd HH:mm:ss, as formatted by
        ''' SetToStruct.
        ''' </summary>
        Dim TRK_YMD As String                 '登録年月日
        Dim MNT_YMD As String                 '更新年月日
        Dim INPMAN As String                  '入力者
        ''' <summary>
        ''' Row version counter that FncUpdate increments on each update; FncLockMyRec compares it
        ''' to detect changes made elsewhere.
        ''' </summary>
        Dim CNTER As Integer                  'カウンター
        ''' <summary>
        ''' Set to Skip by Initialize; no method in this class reads it.
        ''' </summary>
        Dim KousinSiji As MstDef.defKousin    'データセットによるデータベース更新時の更新指示

        ''' <summary>
        ''' Resets every field to empty or zero, and CNTER to -1.
        ''' </summary>
        Sub Initialize()
            TOKSK_CD = ""
            GENBA_CD = ""
            HIN_CD = ""
            URI_TNK_NUKI = Decimal.Zero
            URI_TNK_NUKI_RENT = Decimal.Zero
            URI_TNK_NUKI_HI = Decimal.Zero
            URI_TNK_NUKI_TUKI = Decimal.Zero
            URI_TNK_NUKI_KIHON = Decimal.Zero
            URI_TNK_NUKI_HOSYO = Decimal.Zero
            TOKSK_RM = ""
            GENBA_RM = ""
            GENBA_NM1 = ""
            GENBA_NM2 = ""
            HIN_RM = ""
            HIN_NM = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            ' -1 is the value FncLockMyRec treats as "do not compare the counter", so a freshly
            ' initialized struct passed to FncUpdate skips the concurrency check.
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

    '----------------------------------------
    'メソッド
    '----------------------------------------
    'クラス・コンストラクタ
    Public Sub New(ByRef PI_Com01 As Com01)
        ' Requires a Com01 instance, because every query and transaction in the class goes through
        ' m_Com01.
        MyBase.New()
        ' Fails at construction rather than at the first database call, with C_CLASS_NAME in the
        ' message.
        If PI_Com01 Is Nothing Then
            Throw (New System.Exception(C_CLASS_NAME & "初期化エラー" & Space(2) & "PI_Com01がNothingです"))
        End If
        m_Com01 = PI_Com01
    End Sub

    'メニスコード：６５１（現場別商品単価マスタ）から呼ばれるメソッド
    '----------------------------------------

    '現場商品単価マスタデータリスト読込み
    '-------------------------------------------------------------------------------
    Public Function GetGenbaTnk(ByRef PO_DataList As List(Of gtypGenbaTnk), ByRef PO_ErrMsg As String) As Integer
        ' Fills the caller's list with every row matching m_Joken. Returns 0 on success, 15 when
        ' no row matches (the list is then left empty), and -255 on any failure, with the reason
        ' in PO_ErrMsg.
        Dim L_ds As DataSet = Nothing

        ' Assigning the function name sets the return value used by every Exit Try path below, so
        ' any failure that reaches the end returns -255.
        GetGenbaTnk = -255
        Try
            PO_ErrMsg = ""

            ' The list is passed ByRef, but a Nothing list is reported rather than created here.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "現場別商品単価データを設定するリストがNothingです"
                Exit Try
            End If

            ' Clearing first means rows from an earlier call never mix with this result, including
            ' when the query finds nothing.
            PO_DataList.Clear()

            Dim L_strSQL As String = ""
            ' The SQL depends on the current contents of m_Joken.
            L_strSQL = FncMakeSqlRead()

            Dim L_rtn As Com01Def.Com01Err

            L_ds = New DataSet
            ' An empty table name is passed, and the rows are then read from the first table of
            ' this private DataSet.
            L_rtn = m_Com01.ExecuteAdapter(L_strSQL, L_ds, "")
            ' Negative Com01Err values are treated as read failures; Inv is handled separately as
            ' "no rows".
            If L_rtn < 0 Then
                PO_ErrMsg = "現場別商品単価マスタの読み込みに失敗しました。"
                Exit Try
            End If
            ' Disposes and clears L_ds before leaving, so the Finally block finds Nothing and does
            ' not dispose it a second time.
            If L_rtn = Com01Def.Com01Err.Inv Then
                GetGenbaTnk = 15
                L_ds.Dispose()
                L_ds = Nothing
                Exit Try
            End If

            ' One struct is reused for every row; because it is a value type, each Add stores a
            ' separate copy, and SetToStruct re-initializes it on each pass.
            Dim L_Tnk As New gtypGenbaTnk
            Dim i As Integer

            'SQL実行結果からデータセット作成
            For i = 0 To L_ds.Tables(0).Rows.Count - 1
                SetToStruct(L_ds.Tables(0).Rows(i), L_Tnk)
                PO_DataList.Add(L_Tnk)
            Next

            L_ds.Dispose()
            L_ds = Nothing

            Return 0

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method, so the message ends with the
            ' declaring class and the method name.
            Dim T As New StackTrace
            Dim F As StackFrame = T.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & F.GetMethod.ReflectedType.ToString & vbCrLf & F.GetMethod.Name
        Finally
            ' Runs after both success and failure paths; disposal errors are swallowed so they
            ' cannot replace the method's result or message.
            Try
                If L_ds IsNot Nothing Then
                    L_ds.Dispose()
                End If
            Catch ex As Exception
                '無視
            End Try
        End Try
    End Function

    '現場商品単価マスタデータセットから現場商品単価マスタデータ構造体にデータセット
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypGenbaTnk)
        ' Initialize runs first, so fields that are not read from the row keep their defaults, for
        ' example KousinSiji stays Skip.
        PO_Struct.Initialize()
        With PI_DataRow
            ' Each column is assigned through implicit conversion from Object; the joined name
            ' columns are wrapped in IsNull in the SQL, so they arrive as empty strings rather
            ' than DBNull.
            PO_Struct.TOKSK_CD = .Item("TOKSK_CD")
            PO_Struct.GENBA_CD = .Item("GENBA_CD")
            PO_Struct.HIN_CD = .Item("HIN_CD")
            PO_Struct.URI_TNK_NUKI = .Item("URI_TNK_NUKI")
            PO_Struct.URI_TNK_NUKI_RENT = .Item("URI_TNK_NUKI_RENT")
            PO_Struct.URI_TNK_NUKI_HI = .Item("URI_TNK_NUKI_HI")
            PO_Struct.URI_TNK_NUKI_TUKI = .Item("URI_TNK_NUKI_TUKI")
            PO_Struct.URI_TNK_NUKI_KIHON = .Item("URI_TNK_NUKI_KIHON")
            PO_Struct.URI_TNK_NUKI_HOSYO = .Item("URI_TNK_NUKI_HOSYO")
            PO_Struct.TOKSK_RM = .Item("TOKSK_RM")
            PO_Struct.GENBA_RM = .Item("GENBA_RM")
            PO_Struct.GENBA_NM1 = .Item("GENBA_NM1")
            PO_Struct.GENBA_NM2 = .Item("GENBA_NM2")
            PO_Struct.HIN_RM = .Item("HIN_RM")
            PO_Struct.HIN_NM = .Item("HIN_NM")
            ' InvariantInfo keeps the "/" and ":" separators fixed whatever the machine's culture
            ' is, so the text format is the same on every client.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = .Item("INPMAN")
            PO_Struct.CNTER = .Item("CNTER")
        End With
    End Sub

    '現場商品単価マスタをデータセットに読込              
    '-------------------------------------------------------------------------------
    Public Function GetGenbaTnk(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim L_strSQL As String = ""
        Dim L_rtn As Com01Def.Com01Err

        ' DataSet overload: loads the same query into the caller's DataSet under PI_TableNm,
        ' leaving ownership and disposal of the DataSet with the caller. It uses the same 0 / 15 /
        ' -255 return codes as the list overload.
        GetGenbaTnk = -255
        Try
            PO_ErrMsg = ""

            '引数の設定ミス
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "現場別商品単価データを設定するDataSetがNothingです"
                Exit Try
            End If

            L_strSQL = ""
            L_strSQL = FncMakeSqlRead()

            '現場商品単価マスタの読込
            L_rtn = m_Com01.ExecuteAdapter(L_strSQL, PO_Ds, PI_TableNm)
            ' A negative Com01Err result is a read failure; it leaves the function at its preset
            ' return value of -255.
            If L_rtn < 0 Then
                PO_ErrMsg = "現場別商品単価マスタの読み込みに失敗しました。"
                Exit Try
            End If

            'データがない場合
            If L_rtn = Com01Def.Com01Err.Inv Then
                ' 15 signals "no matching rows" rather than an error, matching the list overload.
                Return 15
            End If

            Return 0

        Catch ex As Exception
            Dim T As New StackTrace
            Dim F As StackFrame = T.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & F.GetMethod.ReflectedType.ToString & vbCrLf & F.GetMethod.Name
        End Try
    End Function

    'SQL文字列リテラル用のエスケープ
    '-------------------------------------------------------------------------------
    Private Function FncSqlStr(ByVal PI_Value As String) As String
        ' Doubles each single quote so a value can sit inside a quoted SQL literal; for example
        ' A'B becomes A''B. Nothing becomes an empty string.
        If PI_Value Is Nothing Then
            Return ""
        End If
        Return PI_Value.Replace("'", "''")
    End Function

    '現場別商品単価マスタ検索用SQL作成       
    '-------------------------------------------------------------------------------
    Private Function FncMakeSqlRead() As String

        ' Builds the SELECT used by all three read methods. Conditions come from m_Joken, and the
        ' company restriction is always appended last.
        Dim L_strSQL As StringBuilder
        L_strSQL = New StringBuilder
        L_strSQL.Length = 0
        L_strSQL.AppendLine("SELECT ")
        L_strSQL.AppendLine(" M.TOKSK_CD,  ")
        L_strSQL.AppendLine(" M.GENBA_CD,  ")
        L_strSQL.AppendLine(" M.HIN_CD,  ")

        L_strSQL.AppendLine(" M.URI_TNK_NUKI,")
        L_strSQL.AppendLine(" M.URI_TNK_NUKI_RENT,")
        L_strSQL.AppendLine(" M.URI_TNK_NUKI_HI,")
        L_strSQL.AppendLine(" M.URI_TNK_NUKI_TUKI,")
        L_strSQL.AppendLine(" M.URI_TNK_NUKI_KIHON,")
        L_strSQL.AppendLine(" M.URI_TNK_NUKI_HOSYO,")

        L_strSQL.AppendLine(" M.TRK_YMD,")
        L_strSQL.AppendLine(" M.MNT_YMD,")
        L_strSQL.AppendLine(" M.INPMAN,")
        L_strSQL.AppendLine(" M.CNTER,")

        ' IsNull maps a missing master row, or a NULL name, to an empty string, so a price row
        ' whose customer, site or product has no match in a master table still appears.
        L_strSQL.AppendLine(" IsNull(TK.TOKSK_RM, '') AS TOKSK_RM,  ")
        L_strSQL.AppendLine(" IsNull(GE.GENBA_RM, '') AS GENBA_RM,  ")
        L_strSQL.AppendLine(" IsNull(GE.GENBA_NM1, '') AS GENBA_NM1,  ")
        L_strSQL.AppendLine(" IsNull(GE.GENBA_NM2, '') AS GENBA_NM2,  ")
        L_strSQL.AppendLine(" IsNull(HN.HIN_RM, '') AS HIN_RM,  ")
        L_strSQL.AppendLine(" IsNull(HN.HIN_NM, '') AS HIN_NM  ")
        L_strSQL.AppendLine("FROM ")
        L_strSQL.AppendLine(" M65_GENBA_HIN_TNK AS M ")
        ' LEFT JOINs keep every M65 row. Each join is also limited to the same KAISYA_CD, so names
        ' from another company's masters are never picked up.
        L_strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
        L_strSQL.AppendLine(" HN.HIN_CD = M.HIN_CD AND ")
        L_strSQL.AppendLine(" HN.KAISYA_CD = '" & gstrKaiCd & "' ")
        L_strSQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
        L_strSQL.AppendLine(" TK.TOKSK_CD = M.TOKSK_CD AND ")
        L_strSQL.AppendLine(" TK.KAISYA_CD = '" & gstrKaiCd & "' ")
        L_strSQL.AppendLine(" LEFT JOIN M33_GENBA AS GE ON ")
        L_strSQL.AppendLine(" GE.TOKSK_CD = M.TOKSK_CD AND ")
        L_strSQL.AppendLine(" GE.GENBA_CD = M.GENBA_CD AND ")
        L_strSQL.AppendLine(" GE.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' Each optional filter ends in AND, and the unconditional KAISYA_CD test closes the chain,
        ' so the WHERE clause is valid even when every filter is empty.
        With m_Joken
            L_strSQL.AppendLine("WHERE ")
            ' VB string comparison treats Nothing as equal to "", so a Nothing code also drops its
            ' filter.
            If .TokskCd <> "" Then
                L_strSQL.AppendLine(" M.TOKSK_CD = '" & FncSqlStr(.TokskCd) & "' AND ")
            End If
            If .GenbaCd <> "" Then
                L_strSQL.AppendLine(" M.GENBA_CD = '" & FncSqlStr(.GenbaCd) & "' AND ")
            End If
            ' Example: HinCd1 = "A100" and HinCd2 = "A199" give M.HIN_CD >= 'A100' AND M.HIN_CD <=
            ' 'A199', a string range compared with the database collation.
            If .HinCd1 <> "" Then
                L_strSQL.AppendLine(" M.HIN_CD >= '" & FncSqlStr(.HinCd1) & "' AND ")
            End If
            If .HinCd2 <> "" Then
                L_strSQL.AppendLine(" M.HIN_CD <= '" & FncSqlStr(.HinCd2) & "' AND ")
            End If
            L_strSQL.AppendLine(" M.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Sorting by the three key columns gives a stable order for the list, and decides
            ' which row GetOneGenbaTnk takes when more than one matches.
            L_strSQL.AppendLine("ORDER BY M.TOKSK_CD ASC, M.GENBA_CD ASC, M.HIN_CD ASC ")
        End With

        Return L_strSQL.ToString

    End Function

    '現場別商品単価データ読込み
    '-------------------------------------------------------------------------------
    Public Function GetOneGenbaTnk(ByVal PI_TokskCd As String, ByVal PI_GenbaCd As String, ByVal PI_HinCd As String,
                                        ByRef PO_Data As gtypGenbaTnk,
                                        ByRef PO_ErrMsg As String) As Integer
        ' Reads one row by key. It sets both HIN_CD bounds to PI_HinCd, so the range becomes an
        ' equality test, and copies Rows(0) into PO_Data. If a code is empty, its filter is
        ' dropped and the first row in key order is returned. Returns 0, 15 when nothing is found
        ' (PO_Data is then in its initialized state), or -255.
        Dim L_ds As DataSet = Nothing

        GetOneGenbaTnk = -255
        Try
            PO_ErrMsg = ""

            ' Overwrites the shared m_Joken, so any conditions a caller set earlier for
            ' GetGenbaTnk are lost after this call.
            m_Joken.Initialize()
            m_Joken.TokskCd = PI_TokskCd
            m_Joken.GenbaCd = PI_GenbaCd
            m_Joken.HinCd1 = PI_HinCd
            m_Joken.HinCd2 = PI_HinCd

            'データクリア
            PO_Data.Initialize()


            Dim L_strSQL As String = ""
            L_strSQL = FncMakeSqlRead()

            Dim L_rtn As Com01Def.Com01Err

            L_ds = New DataSet
            L_rtn = m_Com01.ExecuteAdapter(L_strSQL, L_ds, "")
            If L_rtn < 0 Then
                PO_ErrMsg = "現場別商品単価マスタの読み込みに失敗しました。"
                Exit Try
            End If
            ' On no rows, PO_Data has already been re-initialized, so its CNTER is -1.
            If L_rtn = Com01Def.Com01Err.Inv Then
                GetOneGenbaTnk = 15
                L_ds.Dispose()
                L_ds = Nothing
                Exit Try
            End If

            'SQL実行結果からデータセット作成
            SetToStruct(L_ds.Tables(0).Rows(0), PO_Data)

            L_ds.Dispose()
            L_ds = Nothing

            Return 0

        Catch ex As Exception
            Dim T As New StackTrace
            Dim F As StackFrame = T.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & F.GetMethod.ReflectedType.ToString & vbCrLf & F.GetMethod.Name
        Finally
            Try
                If L_ds IsNot Nothing Then
                    L_ds.Dispose()
                End If
            Catch ex As Exception
                '無視
            End Try
        End Try

    End Function

    '現場別商品単価マスタ挿入         *****TRANSACTION*****
    '-------------------------------------------------------------------------------
    Public Function FncInsert(ByRef PI_AddStruct As gtypGenbaTnk,
                               ByRef PI_CanCommit As Boolean,
                               ByRef PO_ErrMsg As String
                               ) As Integer

        ' Inserts one row. When PI_CanCommit is True it opens, commits and on failure rolls back
        ' its own transaction; when False it runs inside whatever transaction the caller holds and
        ' leaves commit or rollback to the caller. Returns 0, -100 on a duplicate key, -115 on a
        ' lock conflict, or -255 otherwise.
        Dim L_Transaction As Boolean = False
        Dim L_rtn As Com01Def.Com01Err


        Dim L_strSQL As New StringBuilder
        Dim L_rtnCode As Integer = -255

        Try
            PO_ErrMsg = ""

            ' L_Transaction records that this call opened the transaction, so the Finally block
            ' rolls back only a transaction it owns.
            If PI_CanCommit Then
                L_rtn = m_Com01.BeginTrans()
                If L_rtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                L_Transaction = True
            End If

            L_strSQL.Length = 0
            ' CNTER is not in the column list, so the new row's counter is whatever the table
            ' supplies for it.
            L_strSQL.AppendLine("INSERT INTO M65_GENBA_HIN_TNK (")
            L_strSQL.AppendLine(" KAISYA_CD, ")
            L_strSQL.AppendLine(" TOKSK_CD, ")
            L_strSQL.AppendLine(" GENBA_CD, ")
            L_strSQL.AppendLine(" HIN_CD, ")

            L_strSQL.AppendLine(" URI_TNK_NUKI, ")
            L_strSQL.AppendLine(" URI_TNK_NUKI_RENT, ")
            L_strSQL.AppendLine(" URI_TNK_NUKI_HI, ")
            L_strSQL.AppendLine(" URI_TNK_NUKI_TUKI, ")
            L_strSQL.AppendLine(" URI_TNK_NUKI_KIHON, ")
            L_strSQL.AppendLine(" URI_TNK_NUKI_HOSYO, ")

            L_strSQL.AppendLine(" TRK_YMD, ")
            L_strSQL.AppendLine(" MNT_YMD, ")
            L_strSQL.AppendLine(" INPMAN ")
            L_strSQL.AppendLine(") VALUES (")
            ' KAISYA_CD always comes from gstrKaiCd, never from the struct.
            L_strSQL.AppendLine("'" & gstrKaiCd & "', ")
            L_strSQL.AppendLine("'" & FncSqlStr(PI_AddStruct.TOKSK_CD) & "', ")
            L_strSQL.AppendLine("'" & FncSqlStr(PI_AddStruct.GENBA_CD) & "', ")
            L_strSQL.AppendLine("'" & FncSqlStr(PI_AddStruct.HIN_CD) & "', ")

            ' Decimal prices are concatenated as unquoted numeric literals, converted with VB's
            ' implicit Decimal-to-String conversion.
            L_strSQL.AppendLine(PI_AddStruct.URI_TNK_NUKI & ", ")
            L_strSQL.AppendLine(PI_AddStruct.URI_TNK_NUKI_RENT & ", ")
            L_strSQL.AppendLine(PI_AddStruct.URI_TNK_NUKI_HI & ", ")
            L_strSQL.AppendLine(PI_AddStruct.URI_TNK_NUKI_TUKI & ", ")
            L_strSQL.AppendLine(PI_AddStruct.URI_TNK_NUKI_KIHON & ", ")
            L_strSQL.AppendLine(PI_AddStruct.URI_TNK_NUKI_HOSYO & ", ")

            ' Both timestamps are taken from the server clock through gcnnMain, in two separate
            ' calls.
            L_strSQL.AppendLine(" '" & gcnnMain.GetSvrTime(False) & "',")
            L_strSQL.AppendLine(" '" & gcnnMain.GetSvrTime(False) & "',")
            L_strSQL.AppendLine("'" & FncSqlStr(PI_AddStruct.INPMAN) & "' ")
            L_strSQL.AppendLine(") ")

            '現場別商品単価マスタに挿入する
            L_rtn = m_Com01.RunSql(L_strSQL.ToString, 0)

            ' PrKeyErr maps to -100 and LockErr to -115. Any other non-Ok result leaves L_rtnCode
            ' at -255, which also triggers the rollback.
            Select Case L_rtn
                Case Com01Def.Com01Err.PrKeyErr
                    '他の端末又は他の処理により主キーのあるレコード
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(現場別商品単価マスタ　得意先コード[" & PI_AddStruct.TOKSK_CD & "]、現場コード[" & PI_AddStruct.GENBA_CD & "]、商品コード[" & PI_AddStruct.HIN_CD & "])"
                    L_rtnCode = -100
                    Exit Try

                Case Com01Def.Com01Err.LockErr
                    '他の端末がロックしている場合
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(現場別商品単価マスタ　得意先コード[" & PI_AddStruct.TOKSK_CD & "]、現場コード[" & PI_AddStruct.GENBA_CD & "]、商品コード[" & PI_AddStruct.HIN_CD & "])"
                    L_rtnCode = -115
                    Exit Try
                ' "Case Is <> Ok" catches every remaining error code; an Ok result falls through
                ' to the commit.
                Case Is <> Com01Def.Com01Err.Ok
                    PO_ErrMsg = "現場別商品単価マスタの追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(現場別商品単価マスタ　得意先コード[" & PI_AddStruct.TOKSK_CD & "]、現場コード[" & PI_AddStruct.GENBA_CD & "]、商品コード[" & PI_AddStruct.HIN_CD & "])"
                    Exit Try
            End Select

            ' A failed commit leaves L_rtnCode at -255 and L_Transaction True, so the Finally
            ' block rolls back.
            If PI_CanCommit = True Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Try
                End If
                L_Transaction = False
            End If

            L_rtnCode = 0
        Catch ex As Exception
            Dim T As New StackTrace
            Dim F As StackFrame = T.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & F.GetMethod.ReflectedType.ToString & vbCrLf & F.GetMethod.Name
        Finally
            ' Runs on every path, including exceptions. Only a failure in a transaction this call
            ' opened is rolled back; a caller-owned transaction is left untouched.
            If L_rtnCode <> 0 And PI_CanCommit And L_Transaction Then
                m_Com01.RollBack()
                L_Transaction = False
            End If
        End Try

        ' The value is returned after the Try block, so the Finally rollback has already run when
        ' the caller sees a non-zero code.
        Return L_rtnCode
    End Function

    '現場別商品単価マスタ更新        *****TRANSACTION******
    '-------------------------------------------------------------------------------
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypGenbaTnk,
                                    ByRef PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String
                                    ) As Integer

        ' Updates the six price columns, MNT_YMD and INPMAN of one row, guarded by an update lock
        ' and a counter check. It shares FncInsert's transaction rules, and returns 0, the lock
        ' method's code (-100, -150 or -255), -115, or -255.
        Dim L_Transaction As Boolean = False
        Dim L_rtn As Com01Def.Com01Err

        Dim L_strSQL As New StringBuilder
        Dim L_Count As Integer
        Dim L_LockRtn As Integer
        Dim L_rtnCode As Integer = -255

        Try
            PO_ErrMsg = ""

            If PI_CanCommit Then
                L_rtn = m_Com01.BeginTrans()
                If L_rtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                L_Transaction = True
            End If

            ' Passing the caller's CNTER turns on the concurrency check. Example: the caller read
            ' CNTER 3, another process then updated the row to 4, so FncLockMyRec returns -100 and
            ' nothing is written.
            L_LockRtn = FncLockMyRec(PI_UpdStruct, PO_ErrMsg, PI_UpdStruct.CNTER)
            If L_LockRtn <> 0 Then
                ' The lock result becomes this method's result unchanged, so callers see the same
                ' -100 / -150 / -255 codes as from FncLockMyRec.
                L_rtnCode = L_LockRtn
                Exit Try
            End If

            'SQL作成
            L_strSQL.Length = 0
            'UPDATESQL作成
            'UPDATEするカラムを追加する
            L_strSQL.AppendLine("UPDATE M65_GENBA_HIN_TNK SET ")
            ' Only the price fields, maintenance stamp and input user change here; the key columns
            ' and TRK_YMD are left as they are.
            L_strSQL.AppendLine(" URI_TNK_NUKI = " & PI_UpdStruct.URI_TNK_NUKI & ", ")
            L_strSQL.AppendLine(" URI_TNK_NUKI_RENT = " & PI_UpdStruct.URI_TNK_NUKI_RENT & ", ")
            L_strSQL.AppendLine(" URI_TNK_NUKI_HI = " & PI_UpdStruct.URI_TNK_NUKI_HI & ", ")
            L_strSQL.AppendLine(" URI_TNK_NUKI_TUKI = " & PI_UpdStruct.URI_TNK_NUKI_TUKI & ", ")
            L_strSQL.AppendLine(" URI_TNK_NUKI_KIHON = " & PI_UpdStruct.URI_TNK_NUKI_KIHON & ", ")
            L_strSQL.AppendLine(" URI_TNK_NUKI_HOSYO = " & PI_UpdStruct.URI_TNK_NUKI_HOSYO & ", ")
            L_strSQL.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',")
            L_strSQL.AppendLine(" INPMAN = '" & FncSqlStr(PI_UpdStruct.INPMAN) & "', ")
            ' Incrementing CNTER on every update is what makes stale copies fail the next counter
            ' comparison; the struct passed in is not updated, so a caller must re-read before
            ' updating again.
            L_strSQL.AppendLine(" CNTER = (CNTER + 1) ")
            L_strSQL.AppendLine("WHERE ")

            ' The same four key columns used by the lock statement identify the row, so the row
            ' that is locked is the row that is updated.
            L_strSQL.AppendLine(" TOKSK_CD = '" & FncSqlStr(PI_UpdStruct.TOKSK_CD) & "' AND ")
            L_strSQL.AppendLine(" GENBA_CD = '" & FncSqlStr(PI_UpdStruct.GENBA_CD) & "' AND ")
            L_strSQL.AppendLine(" HIN_CD = '" & FncSqlStr(PI_UpdStruct.HIN_CD) & "' AND ")
            L_strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")


            '現場別商品単価マスタを更新する
            L_rtn = m_Com01.RunSql(L_strSQL.ToString(), L_Count)

            ' Unlike FncInsert, a duplicate-key result is not mapped separately here; it falls
            ' into the general failure case with -255.
            Select Case L_rtn
                Case Com01Def.Com01Err.LockErr
                    '他の端末がロックしている場合
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(現場別商品単価マスタ　得意先コード[" & PI_UpdStruct.TOKSK_CD & "]、現場コード[" & PI_UpdStruct.GENBA_CD & "]、商品コード[" & PI_UpdStruct.HIN_CD & "])"
                    L_rtnCode = -115
                    Exit Try

                Case Is <> Com01Def.Com01Err.Ok
                    PO_ErrMsg = "現場別商品単価マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(現場別商品単価マスタ　得意先コード[" & PI_UpdStruct.TOKSK_CD & "]、現場コード[" & PI_UpdStruct.GENBA_CD & "]、商品コード[" & PI_UpdStruct.HIN_CD & "])"
                    Exit Try

                Case Else
                    ' Exactly one row must be affected. Zero, or more than one, is reported as "no
                    ' data updated" with -255, and the transaction is rolled back.
                    If L_Count <> 1 Then
                        PO_ErrMsg = "更新データがありませんでした。"
                        PO_ErrMsg = PO_ErrMsg & "(現場別商品単価マスタ　得意先コード[" & PI_UpdStruct.TOKSK_CD & "]、現場コード[" & PI_UpdStruct.GENBA_CD & "]、商品コード[" & PI_UpdStruct.HIN_CD & "])"
                        Exit Try
                    End If

            End Select

            ' Committing only when PI_CanCommit is True lets a caller chain several writes and
            ' commit them together.
            If PI_CanCommit Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Try
                End If
                L_Transaction = False
            End If

            L_rtnCode = 0

        Catch ex As Exception
            Dim T As New StackTrace
            Dim F As StackFrame = T.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & F.GetMethod.ReflectedType.ToString & vbCrLf & F.GetMethod.Name
        Finally
            ' Same ownership rule as in FncInsert: only a transaction opened by this call is
            ' rolled back.
            If L_rtnCode <> 0 And PI_CanCommit And L_Transaction Then
                m_Com01.RollBack()
                L_Transaction = False
            End If
        End Try

        Return L_rtnCode
    End Function

    '現場別商品単価マスタ削除          ***** トランザクション処理 *****
    '-------------------------------------------------------------------------------
    Public Function FncDelete(ByRef PI_DelStruct As gtypGenbaTnk, _
                                   ByRef PI_CanCommit As Boolean, _
                                   ByRef PO_ErrMsg As String _
                                   ) As Integer
        ' Deletes one row by key after locking it; the counter is not compared, because -1 is
        ' passed to FncLockMyRec. It shares FncInsert's transaction rules and returns 0, a lock
        ' code (-150 or -255), -115, or -255.
        Dim L_rtn As Com01Def.Com01Err
        Dim L_Transaction As Boolean = False

        Dim L_strSQL As String
        Dim L_LockRtn As Integer
        Dim L_rtnCode As Integer = -255

        Try
            PO_ErrMsg = ""
            If PI_CanCommit Then
                L_rtn = m_Com01.BeginTrans()
                If L_rtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                L_Transaction = True
            End If

            '自レコードのロック
            L_LockRtn = FncLockMyRec(PI_DelStruct, PO_ErrMsg, -1)
            ' A row that is already gone returns -150 from the lock step, so a delete is never
            ' reported as successful for a missing row.
            If L_LockRtn <> 0 Then
                L_rtnCode = L_LockRtn
                Exit Try
            End If

            '***************************
            '*　SQL文編集                   *
            '***************************
            L_strSQL = ""
            ' The key conditions match those in FncLockMyRec, so the delete removes exactly the
            ' row that was locked.
            L_strSQL = "DELETE FROM M65_GENBA_HIN_TNK "
            L_strSQL = L_strSQL & "WHERE "
            L_strSQL = L_strSQL & " TOKSK_CD = '" & FncSqlStr(PI_DelStruct.TOKSK_CD) & "' AND "
            L_strSQL = L_strSQL & " GENBA_CD = '" & FncSqlStr(PI_DelStruct.GENBA_CD) & "' AND "
            L_strSQL = L_strSQL & " HIN_CD = '" & FncSqlStr(PI_DelStruct.HIN_CD) & "' AND "
            L_strSQL = L_strSQL & " KAISYA_CD = '" & gstrKaiCd & "' "

            '現場別商品単価マスタの削除
            L_rtn = m_Com01.RunSql(L_strSQL, 0)
            ' The affected-row count is not checked; the preceding lock has already confirmed the
            ' row exists.
            Select Case L_rtn
                Case Com01Def.Com01Err.LockErr
                    'ロックエラーの場合
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(現場別商品単価マスタ　得意先コード[" & PI_DelStruct.TOKSK_CD & "]、現場コード[" & PI_DelStruct.GENBA_CD & "]、商品コード[" & PI_DelStruct.HIN_CD & "])"
                    L_rtnCode = -115
                    Exit Try

                ' Ok falls through to the commit with no further action.
                Case Com01Def.Com01Err.Ok
                    '正常終了の場合

                Case Else
                    '削除時にエラーが発生した場合
                    PO_ErrMsg = "現場別商品単価マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(現場別商品単価マスタ　得意先コード[" & PI_DelStruct.TOKSK_CD & "]、現場コード[" & PI_DelStruct.GENBA_CD & "]、商品コード[" & PI_DelStruct.HIN_CD & "])"
                    Exit Try

            End Select

            'コミット
            If PI_CanCommit Then
                ' A failed commit leaves L_rtnCode at -255, so the Finally block rolls back the
                ' delete.
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Try
                End If
                L_Transaction = False
            End If

            L_rtnCode = 0

        Catch ex As Exception
            Dim T As New StackTrace
            Dim F As StackFrame = T.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & F.GetMethod.ReflectedType.ToString & vbCrLf & F.GetMethod.Name
        Finally
            ' Rollback happens only for a transaction this method opened and only when the result
            ' is not 0.
            If L_rtnCode <> 0 And PI_CanCommit And L_Transaction Then
                m_Com01.RollBack()
                L_Transaction = False
            End If
        End Try

        Return L_rtnCode
    End Function

    '現場商品単価マスタのロック
    '-------------------------------------------------------------------------------
    Public Function FncLockMyRec(ByVal PI_Tnk As gtypGenbaTnk,
                                          ByRef PO_ErrMsg As String, _
                                          Optional ByVal PI_OldCnter As Integer = -1
                                          ) As Integer
        ' Selects the row's CNTER with an UPDLOCK hint, so the row stays locked until the
        ' surrounding transaction ends; it should therefore run inside a transaction, either its
        ' caller's own or one opened by FncUpdate or FncDelete. Returns 0, -150 if the row is
        ' missing, -100 if the counter differs, or -255 on a lock conflict or read error.
        Dim L_strSQL As String = ""
        Dim L_rtn As Com01Def.Com01Err
        Dim L_ds As DataSet = Nothing

        FncLockMyRec = -255
        Try
            PO_ErrMsg = ""

            L_strSQL = ""
            ' UPDLOCK is a SQL Server table hint; other update-lock requests on this row wait or
            ' fail until this transaction finishes.
            L_strSQL = "SELECT CNTER FROM M65_GENBA_HIN_TNK WITH (UPDLOCK) "
            L_strSQL = L_strSQL & "WHERE "
            L_strSQL = L_strSQL & " TOKSK_CD = '" & FncSqlStr(PI_Tnk.TOKSK_CD) & "' AND "
            L_strSQL = L_strSQL & " GENBA_CD = '" & FncSqlStr(PI_Tnk.GENBA_CD) & "' AND "
            L_strSQL = L_strSQL & " HIN_CD = '" & FncSqlStr(PI_Tnk.HIN_CD) & "' AND "
            L_strSQL = L_strSQL & " KAISYA_CD = '" & gstrKaiCd & "' "

            '読み込みの実施                        
            L_ds = New DataSet
            ' The result is read from the first table of a private DataSet, which the Finally
            ' block disposes.
            L_rtn = m_Com01.ExecuteAdapter(L_strSQL, L_ds, "")
            Select Case L_rtn
                ' A lock conflict leaves the function at its preset -255; only the message says
                ' another process holds the row.
                Case Com01Def.Com01Err.LockErr
                    '----------------------------------------------------------------------------
                    '他の端末がロック中
                    '----------------------------------------------------------------------------
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(現場別商品単価マスタ　得意先コード[" & PI_Tnk.TOKSK_CD & "]、現場コード[" & PI_Tnk.GENBA_CD & "]、商品コード[" & PI_Tnk.HIN_CD & "])"
                    Exit Try

                ' Inv here means the key found no row, meaning it was deleted elsewhere, so -150
                ' is returned. Return inside Try still runs the Finally block, which disposes
                ' L_ds.
                Case Com01Def.Com01Err.Inv
                    '----------------------------------------------------------------------------
                    '削除されている
                    '----------------------------------------------------------------------------
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(現場別商品単価マスタ　得意先コード[" & PI_Tnk.TOKSK_CD & "]、現場コード[" & PI_Tnk.GENBA_CD & "]、商品コード[" & PI_Tnk.HIN_CD & "])"
                    Return -150

                Case Com01Def.Com01Err.Ok
                    ' 更新の場合
                    ' Cnterが相違する場合、他の端末が更新
                    If PI_OldCnter <> -1 Then
                        ' -1 means "no check". Any other value must equal the stored CNTER
                        ' exactly, otherwise -100 reports a concurrent update.
                        If PI_OldCnter <> CInt(L_ds.Tables(0).Rows(0)("CNTER")) Then
                            '----------------------------------------------------------------------------
                            '他の端末が更新済
                            '----------------------------------------------------------------------------
                            PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                            PO_ErrMsg = PO_ErrMsg & "(現場別商品単価マスタ　得意先コード[" & PI_Tnk.TOKSK_CD & "]、現場コード[" & PI_Tnk.GENBA_CD & "]、商品コード[" & PI_Tnk.HIN_CD & "])"
                            Return -100
                        End If
                    End If

                ' Any other read result is reported as a lock failure, with -255.
                Case Else
                    '----------------------------------------------------------------------------
                    '読み込みエラー
                    '----------------------------------------------------------------------------
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(現場別商品単価マスタ　得意先コード[" & PI_Tnk.TOKSK_CD & "]、現場コード[" & PI_Tnk.GENBA_CD & "]、商品コード[" & PI_Tnk.HIN_CD & "])"
                    Exit Try

            End Select

            ' Disposing and clearing L_ds here leaves nothing for the Finally block to dispose a
            ' second time.
            L_ds.Dispose()
            L_ds = Nothing

            Return 0

        Catch ex As Exception
            Dim T As New StackTrace
            Dim F As StackFrame = T.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & F.GetMethod.ReflectedType.ToString & vbCrLf & F.GetMethod.Name
        Finally
            Try
                If L_ds IsNot Nothing Then
                    L_ds.Dispose()
                End If
            Catch ex As Exception
                '無視
            End Try
        End Try
    End Function

End Class

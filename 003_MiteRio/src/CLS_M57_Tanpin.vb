Option Explicit On
Option Strict Off

Imports System.Text

''' <summary>
''' Reads and writes M57_TANPIN, the per-number item master, and keeps the item's opening-stock and
''' disposal rows in R31_SOUKO_HIN in step with it. The write methods return FKCom.Cst_Normal on
''' success and otherwise leave a message in PO_ErrMsg. The read methods return 15 when no row
''' matches.
''' </summary>
Public Class CLS_M57_Tanpin
    Private Const C_CLASS_NAME As String = "CLS_M57_Tanpin"

    ''' <summary>データベースアクセスクラス</summary>
    Public m_Com01 As Com01

    ''' <summary>
    ''' The Is Nothing check means Com01 is a reference type, so this class works on the caller's
    ''' object; every query and transaction here runs through it.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        ' A Nothing connection is refused here with an exception, because a constructor cannot
        ' return an error code. Every later method can then call m_Com01 without checking it
        ' first.
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        Else
            Me.m_Com01 = PI_Com01
        End If
    End Sub

    ''' <summary>SQL文字列リテラル用に単一引用符をエスケープする</summary>
    ''' <param name="PI_Value">SQL文に埋め込む文字列</param>
    ''' <returns>エスケープ後の文字列(Nothingの場合は空文字)</returns>
    Private Shared Function SqlEsc(ByVal PI_Value As String) As String
        ' Nothing becomes an empty literal, so a field left Nothing is stored as ''.
        If PI_Value Is Nothing Then Return ""
        ' Doubling the quote keeps the value inside its SQL literal: it's becomes it''s.
        Return PI_Value.Replace("'", "''")
    End Function

    ''' <summary>単品マスタの読み込み</summary>
    ''' <param name="PI_HinCd">検索条件：商品コード(これがNULLでも空文字でもなければ、完全一致検索とする)</param>
    ''' <param name="PO_DataList">検索結果の単品データ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>FKCom.Cst_Normal：成功、15：該当データなし、負数：失敗</returns>
    ''' <remarks></remarks>
    Public Function GetTanpin(ByVal PI_HinCd As String _
                            , ByRef PO_DataList As List(Of gtypTanpin) _
                            , ByRef PO_ErrMsg As String _
                                ) As Integer

        ' iRet starts at Cst_FatalErr, so any Exit Try that does not set it reports failure. Only
        ' the no-row branch (15) and the end of the normal path change it.
        Dim iRet As Integer = FKCom.Cst_FatalErr      'メソッドの戻り値
        Dim rtn As Com01Def.Com01Err
        Dim sql As String
        Dim ds As DataSet = Nothing
        Dim struct As New gtypTanpin
        Try
            PO_ErrMsg = ""
            ' A Nothing list returns Cst_FatalErr with a message, and no query is sent.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "単品データを設定するリストがNothingです"
                Exit Try
            End If
            ' The list is cleared before the query, so a list the caller reuses never keeps rows
            ' from an earlier call. After a failure it is empty, or partly filled if an exception
            ' hits inside the loop.
            PO_DataList.Clear()

            '単品マスタ読み込みSQL文を取得する
            sql = ""
            ' FncMakeSqlRead gets no KANRI_NO here, so every number of the item is read. With a
            ' blank PI_HinCd, every item of the company is read.
            sql = FncMakeSqlRead(PI_HinCd)

            'SQLを実行する(処理としてはDataTableに設定するだけ)
            'この時点では、「Nothing 値を持つオブジェクトの参照を設定しようとしました。」は発生しない。
            ds = New DataSet
            ' A separate 15 for no rows lets callers tell an empty result from a failure.
            rtn = Me.m_Com01.ExecuteAdapter(sql, ds, "")
            If rtn < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "単品マスタの読み込みに失敗しました。"
                Exit Try
            End If
            ' On no rows the list has already been cleared, so the caller gets 15 together with an
            ' empty list.
            If rtn = Com01Def.Com01Err.Inv Then  '検索データ未存在
                iRet = 15
                ds.Dispose()
                ds = Nothing
                Exit Try
            End If

            '読み込んだデータをリストに取り込む
            For index = 0 To ds.Tables(0).Rows.Count - 1
                ' gtypTanpin is a Structure, so Add stores a copy. Reusing one variable does not
                ' make list entries share data, and SetToStruct re-initialises it for each row.
                SetToStruct(ds.Tables(0).Rows(index), struct)
                ' Entries are appended in the SQL ORDER BY, that is HIN_CD and then KANRI_NO, so
                ' the list index follows that order.
                PO_DataList.Add(struct)

            Next

            ' The DataSet is disposed and set to Nothing here, so the Finally block skips a second
            ' Dispose on the normal path.
            ds.Dispose()
            ds = Nothing

            iRet = FKCom.Cst_Normal
            Exit Try

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            ' Frame 0 of a trace taken here is this method, so the message names the method where
            ' the error was caught, not where it was thrown.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString & vbCrLf & stFrm.GetMethod().Name
        Finally
            ' The inner Try swallows any error from Dispose, so a failing cleanup cannot replace
            ' the result already held in iRet or the message in PO_ErrMsg.
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception

            End Try

        End Try

        ' Every path ends here, the Catch included, so the caller always gets iRet: Cst_Normal,
        ' 15, or the Cst_FatalErr it started with.
        GetTanpin = iRet
    End Function

    ''' <summary>DataRowの読み込みデータを構造体に転記する汎用サブルーチン</summary>
    ''' <param name="PI_DataRow">データセットTable内DataRow</param>
    ''' <param name="PO_Struct">転記先の構造体</param>
    ''' <remarks></remarks>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypTanpin)
        Dim dtr As DataRow

        ' Initialize sets KousinSiji to Skip and jokyakuSoukoCd to "". No column fills these two
        ' fields, so a struct returned by a read never keeps a Del instruction or a disposal
        ' warehouse from its earlier use.
        PO_Struct.Initialize

        dtr = PI_DataRow

        ' CType on a DBNull throws, so a NULL in any M57_TANPIN column here fails the read through
        ' the caller's Catch. The names from the LEFT JOINs are wrapped in IsNull and come back as
        ' ''.
        PO_Struct.HIN_CD = CType(dtr("HIN_CD"), String)
        PO_Struct.HIN_NM = CType(dtr("HIN_NM"), String)
        PO_Struct.HIN_RM = CType(dtr("HIN_RM"), String)
        ' KIZAI_FL comes from M52_HIN through the join, not from M57_TANPIN. CType turns the
        ' stored integer into the enum without checking that a matching member exists.
        PO_Struct.KIZAI_FL = CType(dtr("KIZAI_FL"), FKDef.genmKizaiFl)
        PO_Struct.KANRI_NO = CType(dtr("KANRI_NO"), String)
        PO_Struct.ST_KAZN_YMD = CType(dtr("ST_KAZN_YMD"), String)
        PO_Struct.SOUKO_CD = CType(dtr("SOUKO_CD"), String)
        PO_Struct.SOUKO_RM = CType(dtr("SOUKO_RM"), String)
        PO_Struct.KENSA_YMD_ZENKAI = CType(dtr("KENSA_YMD_ZENKAI"), String)
        PO_Struct.KENSA_YMD_YOTEI = CType(dtr("KENSA_YMD_YOTEI"), String)
        ' ZAIKO_KIN and SYUTOKU_KIN are read as Decimal. A NULL in either column throws and ends
        ' the read through the caller's Catch.
        PO_Struct.ZAIKO_KIN = CType(dtr("ZAIKO_KIN"), Decimal)
        PO_Struct.SYUTOKU_YMD = CType(dtr("SYUTOKU_YMD"), String)
        PO_Struct.SYUTOKU_KIN = CType(dtr("SYUTOKU_KIN"), Decimal)
        PO_Struct.TAIYO_NENSU = CType(dtr("TAIYO_NENSU"), Integer)
        PO_Struct.JOKYAKU_YMD = CType(dtr("JOKYAKU_YMD"), String)
        ' Any value other than 1 reads as not sold.
        PO_Struct.URI_SUMI_FL = If(CType(dtr("URI_SUMI_FL"), Integer) = 1, True, False)
        PO_Struct.MAKER_NM = CType(dtr("MAKER_NM"), String)
        PO_Struct.MODEL_NM = CType(dtr("MODEL_NM"), String)
        PO_Struct.SERIAL_NO = CType(dtr("SERIAL_NO"), String)
        PO_Struct.SHOP_NM = CType(dtr("SHOP_NM"), String)
        PO_Struct.SYOZOKU_JIGYOU_CD = CType(dtr("SYOZOKU_JIGYOU_CD"), String)
        PO_Struct.SYOZOKU_JIGYOU_RM = CType(dtr("SYOZOKU_JIGYOU_RM"), String)

        ' The car fields are read as stored. On save, SubKoumokuTyosei blanks them whenever
        ' KIZAI_FL is not Car.
        PO_Struct.CAR_SYU_FL = CType(dtr("CAR_SYU_FL"), FKDef.genmCarSyuFl)
        PO_Struct.CAR_KEI_FL = CType(dtr("CAR_KEI_FL"), FKDef.genmCarKeiFl)
        PO_Struct.CAR_LISENCE_NO = CType(dtr("CAR_LISENCE_NO"), String)
        PO_Struct.CAR_NAME = CType(dtr("CAR_NAME"), String)
        PO_Struct.CAR_COLOR = CType(dtr("CAR_COLOR"), String)
        PO_Struct.COMMENT = CType(dtr("COMMENT"), String)

        ' SOUKO_RM_NOW and SOUKO_RM_SEKI come from two extra joins on M50_SOUKO. They are '' when
        ' the code has no warehouse row for the company.
        PO_Struct.SOUKO_CD_NOW = CType(dtr("SOUKO_CD_NOW"), String)
        PO_Struct.SOUKO_RM_NOW = CType(dtr("SOUKO_RM_NOW"), String)
        PO_Struct.SOUKO_CD_SEKI = CType(dtr("SOUKO_CD_SEKI"), String)
        PO_Struct.SOUKO_RM_SEKI = CType(dtr("SOUKO_RM_SEKI"), String)

        ' The invariant format keeps the separators fixed whatever the Windows locale; FncUpdate
        ' writes MNT_YMD back as this text.
        PO_Struct.TRK_YMD = CType(dtr("TRK_YMD"), DateTime).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.MNT_YMD = CType(dtr("MNT_YMD"), DateTime).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)


        ' INPMAN is read back as stored, and FncUpdate writes it again, so a caller that wants a
        ' new operator recorded must set it before saving.
        PO_Struct.INPMAN = CType(dtr("INPMAN"), String)
        ' CNTER is the change counter FncLockMyRec compares on update.
        PO_Struct.CNTER = CType(dtr("CNTER"), Integer)

        ' Only the local reference is dropped here. The DataRow still belongs to the caller's
        ' DataSet, which the caller disposes.
        dtr = Nothing

    End Sub


    ''' <summary>単品マスタの読み込み</summary>
    ''' <param name="PI_HinCd">検索条件：商品コード(null又は空文字の場合は全件読み込み)</param>
    ''' <param name="PO_Ds">検索結果の単品データセット</param>
    ''' <param name="PI_TableNm">PO_Dsに設定するテーブル名称</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>FKCom.Cst_Normal：成功(該当データ存在)、15：該当データなし、負数：失敗</returns>
    ''' <remarks></remarks>
    Public Function GetTanpin(ByVal PI_HinCd As String _
                            , ByRef PO_Ds As DataSet _
                            , ByRef PI_TableNm As String _
                            , ByRef PO_ErrMsg As String _
                                ) As Integer

        ' This overload leaves the rows in the caller's DataSet under PI_TableNm and builds no
        ' structs. The DataSet is never disposed here because the caller owns it.
        Dim iRet As Integer = FKCom.Cst_FatalErr      'メソッドの戻り値
        Dim rtn As Com01Def.Com01Err
        Dim sql As String

        Try

            PO_ErrMsg = ""

            ' A Nothing DataSet returns Cst_FatalErr with a message, and no query is run.
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "単品データを設定するDataSetがNothingです"
                Exit Try
            End If

            '単品マスタ読み込みSQL文を取得する
            sql = ""
            sql = FncMakeSqlRead(PI_HinCd)

            'SQLを実行する(処理としてはDataTableに設定するだけ)
            'この時点では、「Nothing 値を持つオブジェクトの参照を設定しようとしました。」は発生しない。
            rtn = Me.m_Com01.ExecuteAdapter(sql, PO_Ds, PI_TableNm)

            If rtn < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "単品マスタの読み込みに失敗しました。"
                Exit Try
            End If

            ' On no rows this returns 15 without touching PO_Ds again. Whatever ExecuteAdapter
            ' left in it stays there for the caller.
            If rtn = Com01Def.Com01Err.Inv Then  '検索データ未存在
                iRet = 15
                Exit Try
            End If

            iRet = FKCom.Cst_Normal
            Exit Try

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            ' The message has the same layout as in the other overload: the exception text, a
            ' blank line, then the class and method that caught it.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString & vbCrLf & stFrm.GetMethod().Name
        End Try

        GetTanpin = iRet
    End Function
    ''' <summary>
    ''' Builds the item read with warehouse and office names joined in. A blank PI_HinCd reads every
    ''' item of the company, and PI_KanriCd narrows the read only together with PI_HinCd. Rows come
    ''' ordered by HIN_CD, then KANRI_NO.
    ''' </summary>
    Private Function FncMakeSqlRead(ByVal PI_HinCd As String, Optional ByVal PI_KanriCd As String = "") As String
        Dim strbSQL As New StringBuilder
        strbSQL.Length = 0
        ' The leading AppendLine only adds a blank first line. The SQL text itself starts at
        ' SELECT.
        strbSQL.AppendLine() : strbSQL.AppendLine("SELECT ")
        ' M57.* brings every item column, and SetToStruct picks them by name. A column dropped or
        ' renamed in M57_TANPIN makes every read fail in SetToStruct.
        strbSQL.AppendLine(" M57.*, ")
        strbSQL.AppendLine(" M52.HIN_NM, ")
        strbSQL.AppendLine(" M52.HIN_RM, ")
        strbSQL.AppendLine(" M52.KIZAI_FL, ")
        strbSQL.AppendLine(" IsNull(M20.JIGYOU_RM, '') AS SYOZOKU_JIGYOU_RM, ")
        strbSQL.AppendLine(" IsNull(M50.SOUKO_RM, '') AS SOUKO_RM, ")
        strbSQL.AppendLine(" IsNull(M50_NOW.SOUKO_RM, '') AS SOUKO_RM_NOW ")
        strbSQL.AppendLine(" , IsNull(M50_SEKI.SOUKO_RM, '') AS SOUKO_RM_SEKI ")
        strbSQL.AppendLine("FROM ")
        strbSQL.AppendLine(" M57_TANPIN AS M57 ")
        ' This join is an INNER JOIN, so an item row whose HIN_CD has no M52_HIN row for the
        ' company is not returned at all. For such a row, GetOneTanpin and both GetTanpin
        ' overloads report 15.
        strbSQL.AppendLine("INNER JOIN M52_HIN AS M52 ON ")
        ' Each joined table is also filtered to the company in gstrKaiCd, so a code shared between
        ' companies never picks up another company's name.
        strbSQL.AppendLine(" M52.HIN_CD = M57.HIN_CD AND M52.KAISYA_CD = '" & gstrKaiCd & "'")
        strbSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS M20 ON ")
        strbSQL.AppendLine(" M20.JIGYOU_CD = M57.SYOZOKU_JIGYOU_CD AND M20.KAISYA_CD = '" & gstrKaiCd & "'")
        strbSQL.AppendLine("LEFT JOIN M50_SOUKO AS M50 ON ")
        strbSQL.AppendLine(" M50.SOUKO_CD = M57.SOUKO_CD AND M50.KAISYA_CD = '" & gstrKaiCd & "'")
        strbSQL.AppendLine("LEFT JOIN M50_SOUKO AS M50_NOW ON ")
        strbSQL.AppendLine(" M50_NOW.SOUKO_CD = M57.SOUKO_CD_NOW AND M50_NOW.KAISYA_CD = '" & gstrKaiCd & "'")
        strbSQL.AppendLine("LEFT JOIN M50_SOUKO AS M50_SEKI ON ")
        strbSQL.AppendLine(" M50_SEKI.SOUKO_CD = M57.SOUKO_CD_SEKI AND M50_SEKI.KAISYA_CD = '" & gstrKaiCd & "'")
        ' The WHERE clause always ends with the KAISYA_CD condition, so each optional filter above
        ' it is written with a trailing AND.
        strbSQL.AppendLine("WHERE ")
        ' In Visual Basic, Nothing compares equal to "", so a Nothing code means no filter here.
        If PI_HinCd <> "" Then
            strbSQL.AppendLine(" M57.HIN_CD = '" & SqlEsc(PI_HinCd) & "' AND ")
            If PI_KanriCd <> "" Then
                ' N'' keeps KANRI_NO a Unicode literal; every KANRI_NO comparison in this class
                ' uses it.
                strbSQL.AppendLine(" M57.KANRI_NO = N'" & SqlEsc(PI_KanriCd) & "' AND ")
            End If
        End If
        strbSQL.AppendLine(" M57.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' GetOneTanpin relies on this order when it takes only the first row.
        strbSQL.AppendLine("ORDER BY M57.HIN_CD ASC, M57.KANRI_NO ASC ")

        Return strbSQL.ToString
    End Function


    ''' <summary>単品マスタの読み込み</summary>
    ''' <param name="PI_KanriCd">検索条件：単品管理番号(<>nullでも<>空文字でもない場合には、PI_HinCdと合わせた値としてデータ読み込みを行う)</param>
    ''' <param name="PO_Data">検索結果の単品データ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>FKCom.Cst_Normal：成功(該当データ存在)、0以外：失敗(ファンクション内でエラーメッセージ設定済み)</returns>
    ''' <remarks></remarks>
    Public Function GetOneTanpin(ByVal PI_HinCd As String _
                                , ByVal PI_KanriCd As String _
                                , ByRef PO_Data As gtypTanpin _
                                , ByRef PO_ErrMsg As String _
                                ) As Integer

        ' Besides Cst_Normal and negative failures, this method also returns 15 when no row
        ' matches, as the other read methods do.
        Dim iRet As Integer = FKCom.Cst_FatalErr      'メソッドの戻り値
        Dim rtn As Com01Def.Com01Err
        Dim sql As String
        Dim Ds As DataSet = Nothing

        Try

            PO_ErrMsg = ""
            ' The struct is blanked first, so after no match or a failed query the caller holds a
            ' fresh struct with CNTER -1 rather than old data.
            PO_Data.Initialize()
            'データ取り込みSQL文(単品マスタ)を取得する
            sql = ""
            ' Both codes are passed here. A non-blank PI_KanriCd narrows the read to one number
            ' only while PI_HinCd is also non-blank.
            sql = FncMakeSqlRead(PI_HinCd, PI_KanriCd)

            'SQLを実行する(処理としてはDataTableに設定するだけ)
            Ds = New DataSet
            rtn = Me.m_Com01.ExecuteAdapter(sql, Ds, "")
            If rtn < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "単品マスタの読み込みに失敗しました。"
                Exit Try
            End If
            ' On no match the DataSet is disposed, and PO_Data stays as Initialize left it.
            If rtn = Com01Def.Com01Err.Inv Then  '検索データ未存在
                iRet = 15
                Ds.Dispose()
                Ds = Nothing
                Exit Try
            End If

            ' Only the first row is used. With PI_KanriCd blank this is the lowest KANRI_NO for
            ' the item; with both codes blank it is the first item of the company.
            SetToStruct(Ds.Tables(0).Rows(0), PO_Data)

            ' The DataSet is disposed and cleared, so the Finally block's Dispose is skipped on
            ' the normal path.
            Ds.Dispose()
            Ds = Nothing

            iRet = FKCom.Cst_Normal
            Exit Try

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString & vbCrLf & stFrm.GetMethod().Name
        Finally
            Try
                If Not Ds Is Nothing Then
                    Ds.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

        GetOneTanpin = iRet

    End Function


    '------------------------------------------------------------------------------
    '　機能：単品マスタ登録処理
    '  引数：ARG1-R：PI_Struct：画面上の単品マスタデータ
    '      ：ARG2-R：PI_CanCommit：Commit・RollBackする時、true
    '  戻値：0以上：成功
    '      ：Ng_Err(-255)：失敗
    '------------------------------------------------------------------------------
    Public Function FncInsert(ByRef PI_Struct As gtypTanpin _
                            , ByRef PI_CanCommit As Boolean _
                            , ByRef PO_ErrMsg As String _
                                ) As Integer
        ' The function name itself holds the result, and the Finally block reads it to decide on
        ' rollback. A path that should succeed must therefore set Cst_Normal as its last step.
        FncInsert = FKCom.Cst_FatalErr      'メソッドの戻り値

        Dim rtn As Com01Def.Com01Err
        Dim bCommited As Boolean = False    'Commitした時、true
        Dim sbSql As New StringBuilder
        Dim ret As Integer

        Try
            '戻り値(PO_ErrMsg)初期化
            PO_ErrMsg = ""

            '追加するキー値（商品コード＋管理番号)について、大文字/小文字違いの同じキーが存在しないかチェック
            ret = CheckCd_Lower(PI_Struct.HIN_CD, PI_Struct.KANRI_NO, PO_ErrMsg)
            ' FncInsert itself stays Cst_FatalErr on this path; -100 only selects the message
            ' text. This runs before any transaction opens, so there is nothing to roll back.
            If ret < FKCom.Cst_Normal Then
                ' When CheckCd_Lower returns -100, its message is replaced with one that names the
                ' item code. Other negative results keep CheckCd_Lower's own message.
                If ret = -100 Then
                    PO_ErrMsg = "商品コード [" & PI_Struct.HIN_CD.Trim & "] には大文字・小文字違いの同じ" & gstrKIKAKU_TITLE & "が登録済みのため、この" & gstrKIKAKU_TITLE & "は登録できません"
                Else
                    'PO_ErrMsgはCheckCdでセット済みのエラーメッセージ
                End If
                Exit Try
            End If

            'トランザクション開始
            If PI_CanCommit = True Then
                ' With PI_CanCommit False, no transaction is opened here and the writes join
                ' whatever the caller has open on m_Com01. The UPDLOCK reads below hold their
                ' locks only while a transaction is open.
                rtn = Me.m_Com01.BeginTrans()
                If rtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                ' bCommited is True while a transaction begun here is still open. Commit clears
                ' it, and the Finally rolls back only while it is True.
                bCommited = True
            End If

            '商品マスタのロックを行う(単品入庫の場合、FK01のFKkk_FlagCheck_Joutaiが先に実行されるので、商品マスタのデータは存在している事が確定している)
            ret = FncLock_M52_HIN(PI_Struct.HIN_CD, PO_ErrMsg)
            ' FncLock_M52_HIN locks the item master row first, so two saves of numbers under the
            ' same item run one after the other. Its -100, for an unknown item or one not managed
            ' per number, is passed on unchanged.
            If ret <> FKCom.Cst_Normal Then
                FncInsert = ret
                Exit Try
            End If

            '指定されていない構造体項目を可能なら調整する
            SubKoumokuTyosei(PI_Struct)

            'SQL文(マスタ登録SQL)を取得する
            sbSql.Length = 0
            ' The column list and the VALUES list are matched by position. Adding or moving a
            ' column means changing both in the same place.
            sbSql.AppendLine("INSERT INTO M57_TANPIN (")
            sbSql.AppendLine(" KAISYA_CD,")
            sbSql.AppendLine(" HIN_CD,")
            sbSql.AppendLine(" KANRI_NO,")
            sbSql.AppendLine(" ST_KAZN_YMD,")
            sbSql.AppendLine(" SOUKO_CD,")
            sbSql.AppendLine(" KENSA_YMD_ZENKAI,")
            sbSql.AppendLine("KENSA_YMD_YOTEI,")
            sbSql.AppendLine(" ZAIKO_KIN,")
            sbSql.AppendLine(" SYUTOKU_YMD,")
            sbSql.AppendLine(" SYUTOKU_KIN,")
            sbSql.AppendLine(" TAIYO_NENSU,")
            sbSql.AppendLine(" JOKYAKU_YMD,")
            sbSql.AppendLine(" URI_SUMI_FL,")
            sbSql.AppendLine(" MAKER_NM,")
            sbSql.AppendLine(" MODEL_NM,")
            sbSql.AppendLine(" SERIAL_NO,")
            sbSql.AppendLine(" SHOP_NM,")
            sbSql.AppendLine(" SYOZOKU_JIGYOU_CD,")
            sbSql.AppendLine(" CAR_SYU_FL,")
            sbSql.AppendLine(" CAR_KEI_FL,")
            sbSql.AppendLine(" CAR_LISENCE_NO,")
            sbSql.AppendLine(" CAR_NAME,")
            sbSql.AppendLine(" CAR_COLOR,")
            sbSql.AppendLine(" COMMENT,")

            sbSql.AppendLine(" SOUKO_CD_NOW, ")
            sbSql.AppendLine(" SOUKO_CD_SEKI, ")

            sbSql.AppendLine(" TRK_YMD, ")
            sbSql.AppendLine(" MNT_YMD, ")
            sbSql.AppendLine(" INPMAN, ")
            sbSql.AppendLine(" CNTER ")
            sbSql.AppendLine(") VALUES (")
            ' The company code comes from gstrKaiCd, not from the struct, so a row is always
            ' stored under the current company.
            sbSql.AppendLine("'" & gstrKaiCd & "', ")
            sbSql.AppendLine("'" & SqlEsc(PI_Struct.HIN_CD) & "', ")
            sbSql.AppendLine("N'" & SqlEsc(PI_Struct.KANRI_NO) & "', ")
            ' The dates are compared as strings. Any start date before the stock start, a blank
            ' one included, is stored as gunyZAIKO_KAISI_YMD.
            If PI_Struct.ST_KAZN_YMD.Trim < gunyZAIKO_KAISI_YMD Then
                sbSql.AppendLine("'" & gunyZAIKO_KAISI_YMD & "', ")
            Else
                sbSql.AppendLine("'" & SqlEsc(PI_Struct.ST_KAZN_YMD) & "', ")
            End If
            sbSql.AppendLine("'" & SqlEsc(PI_Struct.SOUKO_CD) & "', ")
            sbSql.AppendLine("'" & SqlEsc(PI_Struct.KENSA_YMD_ZENKAI) & "', ")
            sbSql.AppendLine("'" & SqlEsc(PI_Struct.KENSA_YMD_YOTEI) & "', ")
            sbSql.AppendLine("'" & PI_Struct.ZAIKO_KIN & "', ")
            sbSql.AppendLine("'" & SqlEsc(PI_Struct.SYUTOKU_YMD) & "', ")
            sbSql.AppendLine(PI_Struct.SYUTOKU_KIN & ", ")
            sbSql.AppendLine(PI_Struct.TAIYO_NENSU & ", ")
            sbSql.AppendLine("'" & SqlEsc(PI_Struct.JOKYAKU_YMD) & "', ")
            ' The Boolean is stored as 1 or 0, which matches how SetToStruct reads it back (1
            ' means sold).
            sbSql.AppendLine(If(PI_Struct.URI_SUMI_FL = True, 1, 0) & ", ")
            sbSql.AppendLine("N'" & SqlEsc(PI_Struct.MAKER_NM) & "', ")
            sbSql.AppendLine("N'" & SqlEsc(PI_Struct.MODEL_NM) & "', ")
            sbSql.AppendLine("N'" & SqlEsc(PI_Struct.SERIAL_NO) & "', ")
            sbSql.AppendLine("N'" & SqlEsc(PI_Struct.SHOP_NM) & "', ")
            sbSql.AppendLine("'" & SqlEsc(PI_Struct.SYOZOKU_JIGYOU_CD) & "', ")
            ' Concatenating a Visual Basic enum writes its underlying number, and SetToStruct
            ' turns that number back into the enum with CType.
            sbSql.AppendLine(PI_Struct.CAR_SYU_FL & ", ")
            sbSql.AppendLine(PI_Struct.CAR_KEI_FL & ", ")
            sbSql.AppendLine("N'" & SqlEsc(PI_Struct.CAR_LISENCE_NO) & "', ")
            sbSql.AppendLine("N'" & SqlEsc(PI_Struct.CAR_NAME) & "', ")
            sbSql.AppendLine("N'" & SqlEsc(PI_Struct.CAR_COLOR) & "', ")
            sbSql.AppendLine("N'" & SqlEsc(PI_Struct.COMMENT) & "', ")

            ' SOUKO_CD_NOW and SOUKO_CD_SEKI both start as SOUKO_CD; FncUpdate never writes these
            ' two columns.
            sbSql.AppendLine("'" & SqlEsc(PI_Struct.SOUKO_CD) & "', ")
            sbSql.AppendLine("'" & SqlEsc(PI_Struct.SOUKO_CD) & "', ")

            ' A blank timestamp takes the server time.
            If PI_Struct.TRK_YMD <> "" Then
                sbSql.AppendLine("'" & SqlEsc(PI_Struct.TRK_YMD) & "', ")
            Else
                sbSql.AppendLine(" '" & gcnnMain.GetSvrTime(False) & "',")
            End If

            If PI_Struct.MNT_YMD <> "" Then
                sbSql.AppendLine("'" & SqlEsc(PI_Struct.MNT_YMD) & "', ")
            Else
                sbSql.AppendLine(" '" & gcnnMain.GetSvrTime(False) & "',")
            End If

            ' INPMAN is written as given, so a blank operator in the struct is stored as ''.
            sbSql.AppendLine("'" & SqlEsc(PI_Struct.INPMAN) & "', ")
            ' A new row starts its change counter at 0.
            sbSql.AppendLine("0 ")
            sbSql.AppendLine(") ")

            'マスタSQL文を実行する
            '
            rtn = Me.m_Com01.RunSql(sbSql.ToString)
            '
            If rtn = Com01Def.Com01Err.PrKeyErr Then
                'エラー-他で同じ主キーのレコードが登録された（レコードは登録されていない）
                PO_ErrMsg = "他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(単品マスタ　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "])"
                ' The result is -100 for a key another session inserted first, Cst_LockErr for a
                ' lock conflict, and Cst_FatalErr for any other failure. Each message names the
                ' item code and number.
                FncInsert = -100
                Exit Try
            ElseIf rtn = Com01Def.Com01Err.LockErr Then
                'エラー-他ロックされていた（レコードは登録されていない）
                PO_ErrMsg = "他の処理で処理中のため、追加処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(単品マスタ　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "])"
                FncInsert = FKCom.Cst_LockErr
                Exit Try
            ElseIf rtn <> Com01Def.Com01Err.Ok Then
                'エラー-上記以外の場合
                PO_ErrMsg = "単品マスタの追加に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(単品マスタ　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "])"
                Exit Try
            End If

            '倉庫別商品累計を更新する(開始在庫を+1する)
            ret = FncKousin_R31_SOUKO_HIN(PI_Struct, PO_ErrMsg)
            ' The ledger runs after the INSERT because FncInsert_R31_SOUKO_HIN copies its values
            ' from the stored M57_TANPIN row, which it can see only once this INSERT has run on
            ' the same connection. Unless the caller set KousinSiji to Del, the +1 opening-stock
            ' row is added. A disposal row follows only if JOKYAKU_YMD is non-blank and
            ' URI_SUMI_FL is False.
            If ret < FKCom.Cst_Normal Then
                Exit Try
            End If

            If PI_CanCommit Then
                ' If Commit fails, bCommited is still True, so the Finally block rolls the
                ' transaction back.
                If Me.m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Try
                End If
                bCommited = False
            End If

            ' The result becomes Cst_Normal only after the commit, so the Finally block does not
            ' roll back a transaction that has already been committed.
            FncInsert = FKCom.Cst_Normal
            Exit Try

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString & vbCrLf & stFrm.GetMethod().Name
        Finally
            ' Any result other than Cst_Normal, an exception included, rolls back a transaction
            ' opened here. With PI_CanCommit False the caller decides.
            If FncInsert <> FKCom.Cst_Normal And PI_CanCommit = True And bCommited = True Then
                m_Com01.RollBack()
                bCommited = False
            End If
        End Try

    End Function

    '------------------------------------------------------------------------------
    '　機能：単品マスタ更新処理
    '  引数：ARG1-R：PI_Struct：画面上の単品マスタデータ
    '      ：ARG2-R：PI_CanCommit：Commit・RollBackする時、true
    '  戻値：0以上：成功
    '      ：Ng_Err(-255)：失敗
    '------------------------------------------------------------------------------
    Public Function FncUpdate(ByRef PI_Struct As gtypTanpin _
                            , ByRef PI_CanCommit As Boolean _
                            , ByRef PO_ErrMsg As String _
                                ) As Integer
        ' As in FncInsert, the function name holds the result, and the Finally block rolls back
        ' whenever it is not Cst_Normal.
        FncUpdate = FKCom.Cst_FatalErr      'メソッドの戻り値

        Dim rtn As Com01Def.Com01Err
        Dim cntUpd As Integer
        Dim bCommited As Boolean = False    'Commitした時、true
        Dim sbSql As New StringBuilder
        Dim ret As Integer

        Try

            '戻り値(PO_ErrMsg)初期化
            PO_ErrMsg = ""

            'トランザクション開始
            If PI_CanCommit = True Then
                ' The transaction opens before the checks, so FncZaikoSuCheck's reads and the
                ' writes that depend on them run inside the same transaction.
                rtn = Me.m_Com01.BeginTrans()
                If rtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bCommited = True
            End If

            ' A non-blank disposal date is checked against unreturned shipments whether or not the
            ' item is marked sold.
            If PI_Struct.JOKYAKU_YMD.Trim <> "" Then
                '何れかの日付が空文字でない → 除却に設定されている。
                '売上済みでない時、返却残が無ければ除却する事ができない。
                ret = FncHenkZanCheck(PI_Struct, PO_ErrMsg)
                ' A shipment still waiting for its return turns into -105, the same code FncDelete
                ' uses for an item number that is still in use.
                If ret = -100 Then
                    '返却残が残っている時、テーブル更新をさせない。
                    FncUpdate = -105
                    Exit Try
                ElseIf ret < FKCom.Cst_Normal Then
                    Exit Try
                End If
            End If

            ' This check fills jokyakuSoukoCd, which the disposal ledger row uses further down, so
            ' it must stay ahead of FncKousin_R31_SOUKO_HIN.
            If PI_Struct.JOKYAKU_YMD.Trim <> "" AndAlso PI_Struct.URI_SUMI_FL = False Then
                '（売上済みでないで）除却に設定されている。
                '1月1日からの在庫が0または2個以上ある場合、除却する事ができない
                ret = FncZaikoSuCheck(PI_Struct, PO_ErrMsg)
                ' A stock count other than 1 also gives -105. Any other negative result from the
                ' check passes through as Cst_FatalErr, with the check's message.
                If ret = -100 Then
                    '在庫数が1でない時、テーブル更新をさせない。
                    FncUpdate = -105
                    Exit Try
                ElseIf ret < FKCom.Cst_Normal Then
                    Exit Try
                End If
            End If

            '商品マスタのロックを行う(単品入庫の場合、FK01のFKkk_FlagCheck_Joutaiが先に実行されるので、商品マスタのデータは存在している事が確定している)
            ret = FncLock_M52_HIN(PI_Struct.HIN_CD, PO_ErrMsg)
            ' The disposal checks above run before either lock is taken. From here on, the item
            ' master row and then this item's own row are locked for the rest of the transaction.
            If ret <> FKCom.Cst_Normal Then
                FncUpdate = ret
                Exit Try
            End If

            'データベースレコードについて、ロックを掛けて、キー項目の存在を確認する(処理中での追加があった場合にキャッチする為)
            ret = FncLockMyRec(PI_Struct, PO_ErrMsg, PI_Struct.CNTER)
            ' FncLockMyRec returns -100 when the stored CNTER differs from the value read earlier,
            ' and -150 when the row has been deleted. Both reach the caller unchanged.
            If ret <> FKCom.Cst_Normal Then
                FncUpdate = ret
                Exit Try
            End If

            '指定されていない構造体項目を可能なら調整する
            SubKoumokuTyosei(PI_Struct)

            'SQL文(マスタ更新SQL)を取得する
            sbSql.Length = 0

            sbSql.AppendLine("UPDATE M57_TANPIN SET ")
            ' The same rule as in FncInsert applies: a start date before gunyZAIKO_KAISI_YMD, a
            ' blank one included, is stored as gunyZAIKO_KAISI_YMD.
            If PI_Struct.ST_KAZN_YMD.Trim < gunyZAIKO_KAISI_YMD Then
                sbSql.AppendLine(" ST_KAZN_YMD = '" & gunyZAIKO_KAISI_YMD & "', ")
            Else
                sbSql.AppendLine(" ST_KAZN_YMD = '" & SqlEsc(PI_Struct.ST_KAZN_YMD) & "', ")
            End If
            sbSql.AppendLine(" SOUKO_CD = '" & SqlEsc(PI_Struct.SOUKO_CD) & "', ")
            sbSql.AppendLine(" KENSA_YMD_ZENKAI = '" & SqlEsc(PI_Struct.KENSA_YMD_ZENKAI) & "', ")
            sbSql.AppendLine("  KENSA_YMD_YOTEI  = '" & SqlEsc(PI_Struct.KENSA_YMD_YOTEI) & "', ")
            sbSql.AppendLine(" ZAIKO_KIN = " & PI_Struct.ZAIKO_KIN & ", ")
            sbSql.AppendLine(" SYUTOKU_YMD = '" & SqlEsc(PI_Struct.SYUTOKU_YMD) & "', ")
            sbSql.AppendLine(" SYUTOKU_KIN = " & PI_Struct.SYUTOKU_KIN & ", ")
            sbSql.AppendLine(" TAIYO_NENSU = " & PI_Struct.TAIYO_NENSU & ", ")
            sbSql.AppendLine(" JOKYAKU_YMD = '" & SqlEsc(PI_Struct.JOKYAKU_YMD) & "', ")
            sbSql.AppendLine(" URI_SUMI_FL = " & If(PI_Struct.URI_SUMI_FL = True, 1, 0) & ", ")
            sbSql.AppendLine(" MAKER_NM = N'" & SqlEsc(PI_Struct.MAKER_NM) & "', ")
            sbSql.AppendLine(" MODEL_NM = N'" & SqlEsc(PI_Struct.MODEL_NM) & "', ")
            sbSql.AppendLine(" SERIAL_NO = N'" & SqlEsc(PI_Struct.SERIAL_NO) & "', ")
            sbSql.AppendLine(" SHOP_NM = N'" & SqlEsc(PI_Struct.SHOP_NM) & "', ")
            sbSql.AppendLine(" SYOZOKU_JIGYOU_CD = '" & SqlEsc(PI_Struct.SYOZOKU_JIGYOU_CD) & "', ")
            sbSql.AppendLine(" CAR_SYU_FL = " & PI_Struct.CAR_SYU_FL & ", ")
            sbSql.AppendLine(" CAR_KEI_FL = " & PI_Struct.CAR_KEI_FL & ", ")
            sbSql.AppendLine(" CAR_LISENCE_NO = N'" & SqlEsc(PI_Struct.CAR_LISENCE_NO) & "', ")
            sbSql.AppendLine(" CAR_NAME = N'" & SqlEsc(PI_Struct.CAR_NAME) & "', ")
            sbSql.AppendLine(" CAR_COLOR = N'" & SqlEsc(PI_Struct.CAR_COLOR) & "', ")
            sbSql.AppendLine(" COMMENT = N'" & SqlEsc(PI_Struct.COMMENT) & "', ")
            ' A struct filled by SetToStruct already holds the stored MNT_YMD. The column
            ' therefore keeps that value unless the caller blanks it or sets a new one.
            If PI_Struct.MNT_YMD <> "" Then
                sbSql.AppendLine(" MNT_YMD = '" & SqlEsc(PI_Struct.MNT_YMD) & "', ")
            Else
                sbSql.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',")
            End If

            sbSql.AppendLine(" INPMAN = '" & SqlEsc(PI_Struct.INPMAN) & "', ")
            ' Each save raises the counter FncLockMyRec compares, so a screen still holding the
            ' old value is refused on its next save.
            sbSql.AppendLine(" CNTER = (CNTER + 1) ")
            ' The WHERE clause matches on the key alone. The CNTER comparison was already made
            ' under UPDLOCK in FncLockMyRec, and that lock keeps the row unchanged until this
            ' statement runs.
            sbSql.AppendLine("WHERE ")
            sbSql.AppendLine(" HIN_CD = '" & SqlEsc(PI_Struct.HIN_CD) & "' AND ")
            sbSql.AppendLine(" KANRI_NO = N'" & SqlEsc(PI_Struct.KANRI_NO) & "' AND ")
            sbSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            'マスタSQL文を実行する
            rtn = Me.m_Com01.RunSql(sbSql.ToString, cntUpd)
            '
            If rtn = Com01Def.Com01Err.LockErr Then
                'エラー-他ロックされていた（レコードは更新されていない）
                PO_ErrMsg = "他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(単品マスタ　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "])"
                FncUpdate = FKCom.Cst_LockErr
                Exit Try
            ElseIf rtn <> Com01Def.Com01Err.Ok Then
                'エラー-上記以外の場合
                PO_ErrMsg = "単品マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(単品マスタ　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "])"
                Exit Try
            End If
            'ない事を念のためチェックする
            If cntUpd <> 1 Then
                'エラー-上記以外の場合
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(単品マスタ　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "])"
                Exit Try
            End If

            '返却残を更新する(返却残+-1する)
            ret = FncKousin_R31_SOUKO_HIN(PI_Struct, PO_ErrMsg)
            ' The ledger is brought up to date from the row just updated: the opening-stock row is
            ' refreshed, and the disposal row is added, refreshed or deleted depending on
            ' JOKYAKU_YMD and URI_SUMI_FL. The disposal row takes its warehouse from
            ' jokyakuSoukoCd, which FncZaikoSuCheck filled above.
            If ret < FKCom.Cst_Normal Then
                Exit Try
            End If

            '倉庫別在庫累計を更新する
            ret = FK01.FK01_Update_M57_TANPIN_SoukoNow(PI_Struct.HIN_CD, PI_Struct.KANRI_NO, PO_ErrMsg, "", 0)
            ' The FK01 call runs inside the same transaction, after the ledger change. A negative
            ' result rolls back everything this method has written.
            If ret < FKCom.Cst_Normal Then Exit Try

            If PI_CanCommit Then
                If Me.m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Try
                End If
                bCommited = False
            End If

            FncUpdate = FKCom.Cst_Normal
            Exit Try

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString & vbCrLf & stFrm.GetMethod().Name

        Finally
            ' Any result other than Cst_Normal, -105 included, rolls back a transaction opened
            ' here.
            If FncUpdate <> FKCom.Cst_Normal And PI_CanCommit = True And bCommited = True Then
                m_Com01.RollBack()
                bCommited = False
            End If
        End Try

    End Function

    '------------------------------------------------------------------------------
    '　機能：単品マスタ削除処理
    '  引数：ARG1-R：PI_HinCd：商品コード
    '      ：ARG2-R：PI_KanriNo：管理番号
    '      ：ARG3-R：PI_CanCommit：Commit・RollBackする時、true
    '      ：ARG4-R：PO_ErrMsg：エラーメッセージ
    '  戻値：0以上：成功
    '      ：Ng_Err(-255)：失敗 
    '------------------------------------------------------------------------------
    Public Function FncDelete(ByRef PI_HinCd As String _
                            , ByRef PI_KanriNo As String _
                            , ByRef PI_CanCommit As Boolean _
                            , ByRef PO_ErrMsg As String _
                                ) As Integer
        FncDelete = FKCom.Cst_FatalErr      'メソッドの戻り値

        Dim rtn As Com01Def.Com01Err
        Dim bCommited As Boolean = False    'Commitした時、true
        Dim sbSql As New StringBuilder
        Dim ret As Integer
        ' The delete works on a private struct built from the two codes alone, so no field of a
        ' caller's struct takes part.
        Dim struct As New gtypTanpin

        Try
            '戻り値(PO_ErrMsg)初期化
            PO_ErrMsg = ""

            struct.Initialize()
            struct.HIN_CD = PI_HinCd
            struct.KANRI_NO = PI_KanriNo
            ' Del tells FncKousin_R31_SOUKO_HIN to remove the ledger rows instead of refreshing
            ' them. The other fields stay blank, so no disposal row is written.
            struct.KousinSiji = MstDef.defKousin.Del

            '使われていないかチェックする
            ret = FncDeleteCheck(struct, PO_ErrMsg)
            ' FncDeleteCheck runs before any transaction or lock. When it finds the number in use
            ' it returns a negative value with the table named in its message, and the delete
            ' stops here.
            If ret < FKCom.Cst_Normal Then
                '中でメッセージ設定済み
                Exit Try
            End If
            If ret = 15 Then
                '使われている場合は、Error設定して抜ける
                '中でメッセージ設定済み
                FncDelete = -105
                Exit Try
            End If

            'トランザクション開始
            If PI_CanCommit = True Then
                ' The transaction opens only after the usage check has passed, so a number that is
                ' still in use never takes a lock.
                rtn = Me.m_Com01.BeginTrans()
                If rtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bCommited = True
            End If

            'レコードのロックを行う(処理中での削除があった場合にキャッチする為)
            ret = FncLockMyRec(struct, PO_ErrMsg)
            ' No counter is passed, so the lock only confirms that the row still exists. It
            ' returns -150 if another session has already deleted the row.
            If ret <> FKCom.Cst_Normal Then
                FncDelete = ret
                Exit Try
            End If

            'SQL文(マスタ削除SQL)を取得する
            sbSql.Length = 0
            ' The delete matches the same three key columns that FncLockMyRec has just locked.
            sbSql.AppendLine("DELETE FROM M57_TANPIN ")
            sbSql.AppendLine("WHERE ")
            sbSql.AppendLine(" HIN_CD = '" & SqlEsc(struct.HIN_CD) & "' AND ")
            sbSql.AppendLine(" KANRI_NO = N'" & SqlEsc(struct.KANRI_NO) & "' AND ")
            sbSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            'マスタSQL文を実行する
            Dim cntUpd As Integer
            ' The row count is not checked here because FncLockMyRec has already found and locked
            ' the row in the current transaction.
            rtn = Me.m_Com01.RunSql(sbSql.ToString, cntUpd)
            '
            If rtn = Com01Def.Com01Err.LockErr Then
                'エラー-他ロックされていた（レコードは更新されていない）
                PO_ErrMsg = "他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(単品マスタ　商品コード[" & struct.HIN_CD & "]、管理番号[" & struct.KANRI_NO & "])"
                FncDelete = FKCom.Cst_LockErr
                Exit Try
            ElseIf rtn <> Com01Def.Com01Err.Ok Then
                'エラーの場合
                PO_ErrMsg = "単品マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(単品マスタ　商品コード[" & struct.HIN_CD & "]、管理番号[" & struct.KANRI_NO & "])"
                Exit Try
            End If

            '倉庫別商品累計を更新する(開始在庫を-1する)
            ret = FncKousin_R31_SOUKO_HIN(struct, PO_ErrMsg)
            ' With KousinSiji set to Del, FncKousin_R31_SOUKO_HIN removes this number's ledger
            ' rows. If it fails, the Finally block rolls back the M57_TANPIN delete as well.
            If ret < FKCom.Cst_Normal Then
                Exit Try
            End If

            If PI_CanCommit Then
                If Me.m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Try
                End If
                bCommited = False
            End If

            FncDelete = FKCom.Cst_Normal
            Exit Try

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString & vbCrLf & stFrm.GetMethod().Name

        Finally
            ' The rollback runs only while a transaction opened here is still open, and never
            ' after a successful commit.
            If FncDelete <> FKCom.Cst_Normal And PI_CanCommit = True And bCommited = True Then
                m_Com01.RollBack()
                bCommited = False
            End If
        End Try

    End Function


    '------------------------------------------------------------------------------
    '　機能：単品マスタデータについて、ロックを掛ける
    '  引数：ARG1-R：PI_Struct：単品情報
    '      ：ARG2-R：PO_ErrMsg：エラーメッセージ
    '  戻値：0以上：成功、0以外：失敗(以下の値はFKCom内で定義)
    '          Cst_NoRec：処理対象データが存在しない、
    '          Cst_FatalErr：上記以外で継続処理続行不能エラー
    '------------------------------------------------------------------------------
    Public Function FncLockMyRec(ByRef PI_Struct As gtypTanpin _
                               , ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1 _
                                ) As Integer

        ' Besides -100 and -150, every failure here, a lock conflict included, leaves the result
        ' at Cst_FatalErr.
        FncLockMyRec = FKCom.Cst_FatalErr      'メソッドの戻り値

        Dim rtn As Com01Def.Com01Err                'Com01の戻り値格納
        Dim sql As New StringBuilder           'ロックSQL格納
        Dim ds As DataSet = Nothing

        Try
            'エラーメッセージを初期化する
            PO_ErrMsg = ""

            '単品マスタロックSQL文を取得する
            sql.Length = 0
            ' UPDLOCK holds an update lock on the row until the current transaction ends. Another
            ' session locking the same number waits or gets LockErr, and reading CNTER in the same
            ' statement gives the value to compare.
            sql.AppendLine("SELECT CNTER FROM M57_TANPIN WITH (UPDLOCK) ")
            sql.AppendLine("WHERE ")
            sql.AppendLine(" HIN_CD = '" & SqlEsc(PI_Struct.HIN_CD) & "' AND ")
            sql.AppendLine(" KANRI_NO = N'" & SqlEsc(PI_Struct.KANRI_NO) & "' AND ")
            sql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            'SQLを実行する
            ds = New DataSet
            rtn = Me.m_Com01.ExecuteAdapter(sql.ToString, ds, "")
            ' A lock conflict leaves the result at Cst_FatalErr, not Cst_LockErr.
            If rtn = Com01Def.Com01Err.LockErr Then
                '他でロック中(ロック失敗)の場合
                PO_ErrMsg = "他の処理で処理中のため更新できません。"
                PO_ErrMsg = PO_ErrMsg & "(単品マスタ　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "])"
                Exit Try
            End If
            Select Case rtn
                Case Com01Def.Com01Err.Ok
                    'データがある場合
                    If PI_OldCnter <> -1 Then
                        ' The key is HIN_CD, KANRI_NO and KAISYA_CD, so at most one row is
                        ' expected. Example: the screen read CNTER 3, another save has since
                        ' raised it to 4, so 4 <> 3 and the result is -100.
                        If CType(ds.Tables(0).Rows(0)("CNTER"), Integer) <> PI_OldCnter Then
                            '更新前のデータがロック中に更新された場合
                            PO_ErrMsg = "他の処理から更新処理が行われています。"
                            PO_ErrMsg = PO_ErrMsg & "(単品マスタ　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "])"
                            FncLockMyRec = -100
                            Exit Try
                        End If
                    End If
                Case Com01Def.Com01Err.Inv
                    'データがない場合
                    PO_ErrMsg = "他の処理により既に削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(単品マスタ　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "])"
                    ' -150 tells the caller that the row disappeared between its read and this
                    ' lock.
                    FncLockMyRec = -150
                    Exit Try
                Case Else
                    '何らかのSQLエラーが発生した場合
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(単品マスタ　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "])"
                    Exit Try
            End Select

            ' The DataSet is disposed and cleared so the Finally block's Dispose is skipped.
            Call ds.Dispose()
            ds = Nothing

            FncLockMyRec = FKCom.Cst_Normal
            Exit Try

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString & vbCrLf & stFrm.GetMethod().Name
        Finally
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function

    ''' <summary>商品マスタデータについて、ロックを掛ける</summary>
    ''' <param name="PI_HinCD">ロック対象商品コード</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0以上：成功、0以外：失敗(以下の値はFKCom内で定義)
    ''' <para>Cst_NoRec：処理対象データが存在しない</para>
    ''' <para>Cst_FatalErr：上記以外で継続処理続行不能エラー</para></returns>
    ''' <remarks></remarks>
    Public Function FncLock_M52_HIN(ByRef PI_HinCd As String _
                                  , ByRef PO_ErrMsg As String _
                                            ) As Integer

        ' The result is Cst_Normal only when the item exists and is managed per number. Both
        ' refusals give -100, and the message tells them apart.
        FncLock_M52_HIN = FKCom.Cst_FatalErr      'メソッドの戻り値

        Dim rtn As Com01Def.Com01Err                'Com01の戻り値格納
        Dim sql As New StringBuilder           'ロックSQL格納
        Dim ds As DataSet = Nothing

        Try
            'エラーメッセージを初期化する
            PO_ErrMsg = ""

            'ロックSQL文を取得する
            sql.Length = 0
            ' The lock on the M52_HIN row lasts until the caller's transaction ends, so other
            ' per-number writes for the same item wait behind it.
            sql.AppendLine("SELECT TANPIN_FL FROM M52_HIN WITH (UPDLOCK) ")
            sql.AppendLine("WHERE ")
            sql.AppendLine(" HIN_CD = '" & SqlEsc(PI_HinCd) & "' AND ")
            sql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            'SQLを実行する
            ds = New DataSet
            rtn = Me.m_Com01.ExecuteAdapter(sql.ToString, ds, "")

            If rtn = Com01Def.Com01Err.LockErr Then
                '他でロック中(ロック失敗)の場合
                PO_ErrMsg = "他の処理で処理中のため読み込みできません。（商品マスタ　商品コード[" & PI_HinCd & "]）"
                Exit Try
            End If

            Select Case rtn
                Case Com01Def.Com01Err.Ok
                    '商品マスタについて、データがある場合は単品管理の商品かチェックする
                    If CType(ds.Tables(0).Rows(0)("TANPIN_FL"), Integer) <> 1 Then
                        PO_ErrMsg = "単品管理しない商品が指定されています。商品コード[" & PI_HinCd & "]"
                        FncLock_M52_HIN = -100
                        Exit Try
                    End If
                Case Com01Def.Com01Err.Inv
                    'データがない場合
                    PO_ErrMsg = "指定された商品は登録されていません。商品コード[" & PI_HinCd & "]"
                    FncLock_M52_HIN = -100
                    Exit Try
                Case Else
                    '何らかのSQLエラーが発生した場合
                    PO_ErrMsg = "ロックに失敗しました。（商品マスタ　商品コード[" & PI_HinCd & "]）"
                    ' Other SQL failures leave Cst_FatalErr with a lock-failure message.
                    Exit Try
            End Select

            Call ds.Dispose()
            ds = Nothing

            FncLock_M52_HIN = FKCom.Cst_Normal
            Exit Try

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString & vbCrLf & stFrm.GetMethod().Name
        Finally
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function

    ''' <summary>指定されていない構造体項目を可能なら調整する</summary>
    ''' <param name="PI_Struct">画面上の単品マスタデータ(項目調整が行われる)</param>
    ''' <remarks></remarks>
    Public Sub SubKoumokuTyosei(ByRef PI_Struct As gtypTanpin)

        '【機械種別＜＞機械】の時、関連項目にゼロクリア
        '指定されていない構造体項目を可能なら調整する
        If PI_Struct.KIZAI_FL <> FKDef.genmKizaiFl.Car Then
            ' KIZAI_FL is read from M52_HIN but never written by this class. A struct built only
            ' with Initialize has Sonota, so its car fields are always blanked. Example: KIZAI_FL
            ' Sonota with CAR_NAME filled is saved with CAR_NAME ''.
            PI_Struct.CAR_SYU_FL = FKDef.genmCarSyuFl.None
            PI_Struct.CAR_KEI_FL = FKDef.genmCarKeiFl.None
            PI_Struct.CAR_LISENCE_NO = ""
            PI_Struct.CAR_NAME = ""
            PI_Struct.CAR_COLOR = ""
        End If

    End Sub

    '------------------------------------------------------------------------------
    '　機能：倉庫別商品累計テーブル開始在庫商品更新処理(開始在庫数を更新する)
    '  引数：ARG1-R：PI_Struct：単品情報(商品マスタに書く内容についてデータ設定が行われている事)
    '      ：ARG2-R：PO_ErrMsg：エラーメッセージ
    '  戻値：Cst_Normal：更新成功、Cst_LockErr：ロックエラー、Cst_FatalErr：ファンクション内の処理で続行不能エラー発生
    '  注意：この処理の前に（トランザクション開始中で）商品マスタのロックが掛けられており、データの存在が確定している事
    '------------------------------------------------------------------------------
    Public Function FncKousin_R31_SOUKO_HIN(ByRef PI_Struct As gtypTanpin _
                                        , ByRef PO_ErrMsg As String _
                                                ) As Integer
        ' This method opens and ends no transaction itself. On any failure the caller's Finally
        ' block rolls back, so the two passes below are never left half applied after a rollback.
        FncKousin_R31_SOUKO_HIN = FKCom.Cst_FatalErr      'メソッドの戻り値

        Dim rtn As Com01Def.Com01Err
        Dim sbSql As New StringBuilder
        Dim ret As Integer

        Try
            '戻り値(PO_ErrMsg)初期化
            PO_ErrMsg = ""

            '倉庫別商品累計テーブルをロックする(一旦存在しているかを調べる＋ロックを掛ける)
            sbSql.Length = 0
            ' Two passes, each locking its ledger row before changing it: first the opening-stock
            ' row, then the disposal row. A row that exists is refreshed from M57_TANPIN or
            ' deleted when no longer wanted. A missing row is inserted only when it should exist.
            sbSql.AppendLine("SELECT CNTER FROM R31_SOUKO_HIN WITH (UPDLOCK) ")
            sbSql.AppendLine("WHERE ")
            sbSql.AppendLine(" HIN_CD = '" & SqlEsc(PI_Struct.HIN_CD) & "' AND ")
            sbSql.AppendLine(" KANRI_NO = N'" & SqlEsc(PI_Struct.KANRI_NO) & "' AND ")
            ' Concatenating the enum writes its number, and FncInsert_R31_SOUKO_HIN stores the
            ' same number, so this SELECT finds rows that method created.
            sbSql.AppendLine(" HIN_SYU_BNR = " & FKDef.genmHinSyuBnr.SystemUse_KaisiZai & " AND ")
            sbSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
            Dim ds1 As New DataSet
            rtn = Me.m_Com01.ExecuteAdapter(sbSql.ToString, ds1, "")
            If rtn = Com01Def.Com01Err.LockErr Then
                'ロックエラーは中断
                PO_ErrMsg = "他の処理で処理中のため更新できません。"
                PO_ErrMsg = PO_ErrMsg & "(倉庫別商品累計　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "]、開始在庫)"
                Exit Try
            End If
            Select Case rtn
                Case Com01Def.Com01Err.Ok
                    'データがある場合は、更新する
                    If PI_Struct.KousinSiji = MstDef.defKousin.Del Then
                        '削除の時は削除する
                        sbSql.Length = 0
                        ' There is no HIN_SYU_BNR filter, so every ledger row for this item and
                        ' number is removed, the disposal row included. On a delete the second
                        ' pass then finds no disposal row and, with a blank disposal date, adds
                        ' none.
                        sbSql.AppendLine("DELETE FROM R31_SOUKO_HIN ")
                        sbSql.AppendLine("WHERE ")
                        sbSql.AppendLine(" HIN_CD = '" & SqlEsc(PI_Struct.HIN_CD) & "' AND ")
                        sbSql.AppendLine(" KANRI_NO = N'" & SqlEsc(PI_Struct.KANRI_NO) & "' AND ")
                        sbSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
                        Dim cnt As Integer
                        ' The affected row count goes into cnt and is not checked. Finding the row
                        ' in the locking SELECT above is enough to proceed.
                        rtn = Me.m_Com01.RunSql(sbSql.ToString, cnt)
                        If rtn = Com01Def.Com01Err.LockErr Then
                            'エラーの戻り値(PO_ErrMsg)設定
                            PO_ErrMsg = "他の処理で処理中のため、処理ができませんでした。"
                            PO_ErrMsg = PO_ErrMsg & "(倉庫別商品累計　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "]、開始在庫)"
                            ' A lock conflict on this delete gives Cst_LockErr, while a lock
                            ' conflict in the locking SELECT above leaves Cst_FatalErr.
                            FncKousin_R31_SOUKO_HIN = FKCom.Cst_LockErr
                            Exit Try
                        ElseIf rtn <> Com01Def.Com01Err.Ok Then
                            'エラーの場合
                            PO_ErrMsg = "倉庫別商品累計の削除に失敗しました。"
                            PO_ErrMsg = PO_ErrMsg & "(倉庫別商品累計　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "]、開始在庫)"
                            Exit Try
                        End If
                    Else
                        '開始在庫の時は出庫日・入庫数等（共通する情報)を更新する
                        ret = FncUpdate_R31_SOUKO_HIN(PI_Struct, FKDef.genmHinSyuBnr.SystemUse_KaisiZai, PO_ErrMsg)
                        ' FncUpdate_R31_SOUKO_HIN copies the warehouse, dates and amount from the
                        ' M57_TANPIN row already written in this transaction.
                        If ret < FKCom.Cst_Normal Then
                            Exit Try
                        End If
                    End If
                Case Com01Def.Com01Err.Inv
                    'データがない場合
                    If PI_Struct.KousinSiji <> MstDef.defKousin.Del Then
                        '開始在庫の時は出庫日・入庫数等（共通する情報)を追加する(除却にカウントが設定された場合は成り得る)
                        ret = FncInsert_R31_SOUKO_HIN(PI_Struct, FKDef.genmHinSyuBnr.SystemUse_KaisiZai, PO_ErrMsg)
                        ' An update that finds no opening-stock row adds one, so every number
                        ' saved through FncInsert or FncUpdate ends with one opening-stock row.
                        If ret < FKCom.Cst_Normal Then
                            Exit Try
                        End If
                    End If
                Case Else
                    '何らかのSQLエラーが発生した場合
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(倉庫別商品累計　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "]、開始在庫)"
                    Exit Try
            End Select

            '倉庫別商品累計テーブルをロックする(一旦存在しているかを調べる＋ロックを掛ける)
            sbSql.Length = 0
            ' The second pass locks and finds the disposal row the same way, telling it apart only
            ' by HIN_SYU_BNR.
            sbSql.AppendLine("SELECT CNTER FROM R31_SOUKO_HIN WITH (UPDLOCK) ")
            sbSql.AppendLine("WHERE ")
            sbSql.AppendLine(" HIN_CD = '" & SqlEsc(PI_Struct.HIN_CD) & "' AND ")
            sbSql.AppendLine(" KANRI_NO = N'" & SqlEsc(PI_Struct.KANRI_NO) & "' AND ")
            sbSql.AppendLine(" HIN_SYU_BNR = " & FKDef.genmHinSyuBnr.SystemUse_Jokyaku & " AND ")
            sbSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
            Dim ds2 As New DataSet
            rtn = Me.m_Com01.ExecuteAdapter(sbSql.ToString, ds2, "")
            If rtn = Com01Def.Com01Err.LockErr Then
                'ロックエラーは中断
                PO_ErrMsg = "他の処理で処理中のため更新できません。"
                PO_ErrMsg = PO_ErrMsg & "(倉庫別商品累計　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "]、除却)"
                Exit Try
            End If
            Select Case rtn
                Case Com01Def.Com01Err.Ok
                    'データがある場合は、更新する
                    If PI_Struct.JOKYAKU_YMD.Trim = "" OrElse (PI_Struct.JOKYAKU_YMD.Trim <> "" AndAlso PI_Struct.URI_SUMI_FL = True) Then
                        '除却日(返却日)が空、または除却日が設定されているが、売上済み時、削除に進む。
                        sbSql.Length = 0
                        ' The condition comes down to this: the row is deleted unless the disposal
                        ' date is set and the item is unsold. Example: a date with URI_SUMI_FL
                        ' True deletes the -1 row, so a sold item keeps only its +1.
                        sbSql.AppendLine("DELETE FROM R31_SOUKO_HIN ")
                        sbSql.AppendLine("WHERE ")
                        sbSql.AppendLine(" HIN_CD = '" & SqlEsc(PI_Struct.HIN_CD) & "' AND ")
                        sbSql.AppendLine(" KANRI_NO = N'" & SqlEsc(PI_Struct.KANRI_NO) & "' AND ")
                        sbSql.AppendLine(" HIN_SYU_BNR = " & FKDef.genmHinSyuBnr.SystemUse_Jokyaku & " AND ")
                        sbSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
                        Dim cnt As Integer
                        rtn = Me.m_Com01.RunSql(sbSql.ToString, cnt)
                        If rtn = Com01Def.Com01Err.LockErr Then
                            'エラーの戻り値(PO_ErrMsg)設定
                            PO_ErrMsg = "他の処理で処理中のため、処理ができませんでした。"
                            PO_ErrMsg = PO_ErrMsg & "(倉庫別商品累計　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "]、除却)"
                            FncKousin_R31_SOUKO_HIN = FKCom.Cst_LockErr
                            Exit Try
                        ElseIf rtn <> Com01Def.Com01Err.Ok Then
                            'エラーの場合
                            PO_ErrMsg = "倉庫別商品累計の削除に失敗しました。"
                            PO_ErrMsg = PO_ErrMsg & "(倉庫別商品累計　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "]、除却)"
                            Exit Try
                        End If
                    ElseIf PI_Struct.JOKYAKU_YMD.Trim <> "" AndAlso PI_Struct.URI_SUMI_FL = False Then
                        '除却日(返却日)が空でない時、更新に進む。	
                        '除却の時は出庫日・入庫数等（共通する情報)を更新する
                        ret = FncUpdate_R31_SOUKO_HIN(PI_Struct, FKDef.genmHinSyuBnr.SystemUse_Jokyaku, PO_ErrMsg)
                        ' The existing -1 row is refreshed with the new disposal date and the
                        ' warehouse in jokyakuSoukoCd.
                        If ret < FKCom.Cst_Normal Then
                            Exit Try
                        End If
                    End If
                Case Com01Def.Com01Err.Inv
                    'データがない場合
                    If PI_Struct.JOKYAKU_YMD.Trim = "" OrElse (PI_Struct.JOKYAKU_YMD.Trim <> "" AndAlso PI_Struct.URI_SUMI_FL = True) Then
                        'データ無しの時、単品削除の時は（何もしない)
                    ElseIf PI_Struct.JOKYAKU_YMD.Trim <> "" AndAlso PI_Struct.URI_SUMI_FL = False Then
                        'データ無しの時、除却の時は出庫日・入庫数等（共通する情報)を追加する
                        ret = FncInsert_R31_SOUKO_HIN(PI_Struct, FKDef.genmHinSyuBnr.SystemUse_Jokyaku, PO_ErrMsg)
                        ' A first disposal date on an unsold item inserts the -1 row, taking its
                        ' date from the stored M57_TANPIN row.
                        If ret < FKCom.Cst_Normal Then
                            Exit Try
                        End If
                    End If
                Case Else
                    '何らかのSQLエラーが発生した場合
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(倉庫別商品累計　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "]、除却)"
                    Exit Try
            End Select

            ' The result is Cst_Normal only after both passes have finished without error.
            FncKousin_R31_SOUKO_HIN = FKCom.Cst_Normal
            Exit Try

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString & vbCrLf & stFrm.GetMethod().Name

        End Try

    End Function

    '------------------------------------------------------------------------------
    '　機能：倉庫別商品累計テーブル追加処理(開始在庫又は除却のデータを追加する)
    '  引数：ARG1-R：PI_Struct：単品情報(商品マスタに書く内容についてデータ設定が行われている事)
    '      ：ARG2-R：PI_HinSyuBnr：商品種別分類(開始在庫か除却)
    '      ：ARG3-R：PO_ErrMsg：エラーメッセージ
    '  戻値：Cst_Normal：更新成功、Cst_LockErr：ロックエラー、Cst_FatalErr：ファンクション内の処理で続行不能エラー発生
    '  注意：この処理の前に（トランザクション開始中で）商品マスタのロックが掛けられており、データの存在が確定している事
    '------------------------------------------------------------------------------
    Public Function FncInsert_R31_SOUKO_HIN(ByRef PI_Struct As gtypTanpin _
                                          , ByRef PI_HinSyuBnr As FKDef.genmHinSyuBnr _
                                          , ByRef PO_ErrMsg As String _
                                                ) As Integer

        ' The only callers in this class are the two passes of FncKousin_R31_SOUKO_HIN, which call
        ' it only when their row does not exist.
        FncInsert_R31_SOUKO_HIN = FKCom.Cst_FatalErr      'メソッドの戻り値

        Dim rtn As Com01Def.Com01Err
        Dim sbSql As New StringBuilder

        Try

            '戻り値(PO_ErrMsg)初期化
            PO_ErrMsg = ""

            '区分チェック
            If PI_HinSyuBnr <> FKDef.genmHinSyuBnr.SystemUse_KaisiZai AndAlso PI_HinSyuBnr <> FKDef.genmHinSyuBnr.SystemUse_Jokyaku Then
                ' Any other HIN_SYU_BNR is refused before SQL is built, because only these two
                ' kinds have a column mapping below.
                PO_ErrMsg = "システムエラー。単品管理クラスの倉庫商品累計更新　PI_HinSyuBnr引数には、開始在庫か除却のどちらかを指定してください"
                Exit Try
            End If

            '倉庫別商品累計テーブルに追加する
            sbSql.Length = 0
            sbSql.AppendLine("INSERT INTO R31_SOUKO_HIN (")
            sbSql.AppendLine(" KAISYA_CD,")
            sbSql.AppendLine(" SOUKO_CD,")
            sbSql.AppendLine(" HIN_CD,")
            sbSql.AppendLine(" DEN_YMD,")
            sbSql.AppendLine(" INOUT_YMD,")
            sbSql.AppendLine(" DEN_BNR_CD,")
            sbSql.AppendLine(" DATA_NO,")
            sbSql.AppendLine(" MEI_SEQ,")
            sbSql.AppendLine(" KANRI_NO,")
            sbSql.AppendLine(" DENKU_CD,")
            sbSql.AppendLine(" HIN_SYU_BNR,")
            sbSql.AppendLine(" SUR,")
            sbSql.AppendLine(" ZEIOFF,")

            sbSql.AppendLine(" TRK_YMD, ")
            sbSql.AppendLine(" MNT_YMD, ")
            sbSql.AppendLine(" INPMAN, ")
            sbSql.AppendLine(" CNTER ")
            sbSql.AppendLine(") ")

            sbSql.AppendLine(" SELECT ")
            sbSql.AppendLine("'" & gstrKaiCd & "', ")
            ' INSERT ... SELECT takes its values from the stored M57_TANPIN row, not from
            ' PI_Struct; only the disposal warehouse comes from the struct. If no M57_TANPIN row
            ' matches, no ledger row is inserted.
            If PI_HinSyuBnr = FKDef.genmHinSyuBnr.SystemUse_KaisiZai Then
                sbSql.AppendLine(" SOUKO_CD,")
                sbSql.AppendLine(" HIN_CD,")
                sbSql.AppendLine(" ST_KAZN_YMD,")
                ' DEN_YMD and INOUT_YMD both take ST_KAZN_YMD, which FncInsert and FncUpdate have
                ' already raised to at least gunyZAIKO_KAISI_YMD.
                sbSql.AppendLine(" ST_KAZN_YMD,")
                ' DEN_BNR_CD, DATA_NO, MEI_SEQ and DENKU_CD are fixed at '', 0, 0 and ''.
                ' HIN_SYU_BNR alone tells the two rows apart, and it is what
                ' FncKousin_R31_SOUKO_HIN searches on.
                sbSql.AppendLine(" '',")
                sbSql.AppendLine(" 0,")
                sbSql.AppendLine(" 0,")
                sbSql.AppendLine(" KANRI_NO,")
                sbSql.AppendLine(" '',")
                sbSql.AppendLine("" & FKDef.genmHinSyuBnr.SystemUse_KaisiZai & ",")
                ' Opening stock enters the ledger as +1 and a disposal row as -1, so an item with
                ' both rows nets to zero. Clearing the disposal date deletes the -1 row, and the
                ' item counts as one again.
                sbSql.AppendLine(" 1,")
                ' The opening-stock row carries ZAIKO_KIN in ZEIOFF, while the disposal row gets
                ' 0.
                sbSql.AppendLine(" ZAIKO_KIN,")
            Else
                ' The disposal row's warehouse is the only value taken from the struct. When
                ' FncZaikoSuCheck has not run, it is whatever the caller left in jokyakuSoukoCd,
                ' "" after Initialize.
                sbSql.AppendLine(" '" & SqlEsc(PI_Struct.jokyakuSoukoCd) & "',")
                sbSql.AppendLine(" HIN_CD,")
                sbSql.AppendLine(" JOKYAKU_YMD,")
                sbSql.AppendLine(" JOKYAKU_YMD,")
                sbSql.AppendLine(" '',")
                sbSql.AppendLine(" 0,")
                sbSql.AppendLine(" 0,")
                sbSql.AppendLine(" KANRI_NO,")
                sbSql.AppendLine(" '',")
                sbSql.AppendLine("" & FKDef.genmHinSyuBnr.SystemUse_Jokyaku & ",")
                sbSql.AppendLine(" -1,")
                sbSql.AppendLine(" 0,")
            End If
            ' The ledger row's TRK_YMD and MNT_YMD both take the item's MNT_YMD.
            sbSql.AppendLine(" MNT_YMD, ")
            sbSql.AppendLine(" MNT_YMD, ")
            sbSql.AppendLine(" INPMAN, ")
            ' A new ledger row starts its own change counter at 0.
            sbSql.AppendLine(" 0 ")
            sbSql.AppendLine(" FROM ")
            sbSql.AppendLine(" M57_TANPIN ")
            sbSql.AppendLine(" WHERE ")
            ' The key filter picks at most one item row, so the INSERT adds at most one ledger
            ' row.
            sbSql.AppendLine(" HIN_CD = '" & SqlEsc(PI_Struct.HIN_CD) & "' AND KANRI_NO = N'" & SqlEsc(PI_Struct.KANRI_NO) & "' AND KAISYA_CD = '" & gstrKaiCd & "'")

            rtn = Me.m_Com01.RunSql(sbSql.ToString)
            ' The primary-key error gives -100, a lock conflict gives Cst_LockErr, and any other
            ' failure gives Cst_FatalErr.
            If rtn = Com01Def.Com01Err.PrKeyErr Then
                'エラー-他で同じ主キーのレコードが登録された（レコードは登録されていない）
                PO_ErrMsg = "他の処理で同じ主キーをもつデータが登録されたため追加できませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(倉庫別商品累計　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "]、商品種別分類[" & PI_HinSyuBnr & "])"
                FncInsert_R31_SOUKO_HIN = -100
                Exit Try
            ElseIf rtn = Com01Def.Com01Err.LockErr Then
                'エラー-他ロックされていた（レコードは登録されていない）
                PO_ErrMsg = "他の処理で処理中のため、追加ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(倉庫別商品累計　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "]、商品種別分類[" & PI_HinSyuBnr & "])"
                FncInsert_R31_SOUKO_HIN = FKCom.Cst_LockErr
                Exit Try
            ElseIf rtn <> Com01Def.Com01Err.Ok Then
                'エラー-上記以外の場合
                PO_ErrMsg = "倉庫別商品累計の追加に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(倉庫別商品累計　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "])"
                Exit Try
            End If

            FncInsert_R31_SOUKO_HIN = FKCom.Cst_Normal
            Exit Try

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString & vbCrLf & stFrm.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' Refreshes an existing opening-stock or disposal ledger row from the current M57_TANPIN row.
    ''' SUR is not touched, so the row keeps its +1 or -1. Returns Cst_Normal, Cst_LockErr, or
    ''' Cst_FatalErr with PO_ErrMsg set.
    ''' </summary>
    Public Function FncUpdate_R31_SOUKO_HIN(ByRef PI_Struct As gtypTanpin _
                                          , ByRef PI_HinSyuBnr As FKDef.genmHinSyuBnr _
                                          , ByRef PO_ErrMsg As String _
                                                ) As Integer

        ' Each path that does not set Cst_Normal or Cst_LockErr keeps Cst_FatalErr and leaves a
        ' message.
        FncUpdate_R31_SOUKO_HIN = FKCom.Cst_FatalErr      'メソッドの戻り値

        Dim rtn As Com01Def.Com01Err
        Dim sbSql As New StringBuilder

        Try

            '戻り値(PO_ErrMsg)初期化
            PO_ErrMsg = ""

            '区分チェック
            If PI_HinSyuBnr <> FKDef.genmHinSyuBnr.SystemUse_KaisiZai AndAlso PI_HinSyuBnr <> FKDef.genmHinSyuBnr.SystemUse_Jokyaku Then
                PO_ErrMsg = "システムエラー。単品管理クラスの倉庫商品累計更新　PI_HinSyuBnr引数には、開始在庫か除却のどちらかを指定してください"
                Exit Try
            End If

            sbSql.Length = 0
            sbSql.AppendLine("UPDATE R31_SOUKO_HIN SET ")

            If PI_HinSyuBnr = FKDef.genmHinSyuBnr.SystemUse_KaisiZai Then
                'If「開始在庫」の時: 出庫日,入庫日,入庫数を単品マスタの値で更新する
                sbSql.AppendLine(" SOUKO_CD = M57.SOUKO_CD,")
                sbSql.AppendLine(" DEN_YMD = M57.ST_KAZN_YMD,")
                sbSql.AppendLine(" INOUT_YMD = M57.ST_KAZN_YMD,")
                sbSql.AppendLine(" ZEIOFF = M57.ZAIKO_KIN,")
            Else
                'If「除却」の時: 出庫日,入庫日を単品マスタの値で更新、入庫数を0に更新する
                'If「返却」の時: 出庫日,入庫日を単品マスタの値で更新、入庫数を-1に更新する
                sbSql.AppendLine(" SOUKO_CD = '" & SqlEsc(PI_Struct.jokyakuSoukoCd) & "',")
                sbSql.AppendLine(" DEN_YMD = M57.JOKYAKU_YMD,")
                sbSql.AppendLine(" INOUT_YMD = M57.JOKYAKU_YMD,")
                sbSql.AppendLine(" ZEIOFF = 0,")
            End If

            ' The ledger row copies MNT_YMD and INPMAN from the saved item.
            sbSql.AppendLine(" MNT_YMD = M57.MNT_YMD, ")
            sbSql.AppendLine(" INPMAN = M57.INPMAN, ")
            ' The ledger row's own CNTER goes up by one on each refresh.
            sbSql.AppendLine(" CNTER = R31.CNTER + 1 ")

            sbSql.AppendLine("FROM ")
            sbSql.AppendLine(" R31_SOUKO_HIN AS R31 ")
            ' Only the matching item row is joined. This method does not check how many ledger
            ' rows changed, so an UPDATE that matches nothing is not reported.
            sbSql.AppendLine("INNER JOIN M57_TANPIN AS M57 ON ")
            sbSql.AppendLine(" M57.HIN_CD = R31.HIN_CD AND ")
            sbSql.AppendLine(" M57.KANRI_NO = R31.KANRI_NO AND ")
            sbSql.AppendLine(" M57.KAISYA_CD = '" & gstrKaiCd & "' ")

            sbSql.AppendLine("WHERE ")
            sbSql.AppendLine(" R31.HIN_CD = '" & SqlEsc(PI_Struct.HIN_CD) & "' AND ")
            sbSql.AppendLine(" R31.KANRI_NO = N'" & SqlEsc(PI_Struct.KANRI_NO) & "' AND ")
            ' Filtering on HIN_SYU_BNR keeps each call to one of the two rows, so refreshing the
            ' opening row never touches the disposal row.
            sbSql.AppendLine(" R31.HIN_SYU_BNR = " & PI_HinSyuBnr & " AND ")
            sbSql.AppendLine(" R31.KAISYA_CD = '" & gstrKaiCd & "' ")

            rtn = Me.m_Com01.RunSql(sbSql.ToString)
            If rtn = Com01Def.Com01Err.LockErr Then
                'エラー-他ロックされていた（レコードは登録されていない）
                PO_ErrMsg = "他の処理で処理中のため、更新できませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(倉庫別商品累計　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "]、商品種別分類[" & PI_HinSyuBnr & "])"
                FncUpdate_R31_SOUKO_HIN = FKCom.Cst_LockErr
                Exit Try
            ElseIf rtn <> Com01Def.Com01Err.Ok Then
                'エラー-上記以外の場合
                PO_ErrMsg = "倉庫別商品累計の更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(倉庫別商品累計　商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "]、商品種別分類[" & PI_HinSyuBnr & "])"
                Exit Try
            End If

            FncUpdate_R31_SOUKO_HIN = FKCom.Cst_Normal
            Exit Try

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString & vbCrLf & stFrm.GetMethod().Name
        End Try

    End Function

    '----------------------------------------
    '  機能 ：単品マスタ単品管理番号の使用されているかチェック
    '  引数 ：ARG1-R：PI_Struct：単品
    '         ARG2-R：PO_ErrMsg：エラーメッセージ
    '　戻値 ：<0   エラー
    '         =0   正常
    '----------------------------------------
    Public Function FncDeleteCheck(ByRef PI_Struct As gtypTanpin _
                                        , ByRef PO_ErrMsg As String _
                                                ) As Integer
        ' The result is Cst_Normal when none of the listed tables refers to the number. Any match
        ' or failure leaves Cst_FatalErr.
        FncDeleteCheck = FKCom.Cst_FatalErr      'メソッドの戻り値

        Dim rtn As Com01Def.Com01Err                 'Com01の戻り値格納
        Dim sq As New StringBuilder           'ロックSQL格納
        Dim ds As DataSet = Nothing
        Dim struct As typDelCheck
        Dim structAry As New List(Of typDelCheck)

        Try
            'エラーメッセージを初期化する
            PO_ErrMsg = ""

            ' One entry per place that can refer to an item number: ColNm_Oya is the item-code
            ' column, and ColNm is the column compared with KANRI_NO. D09_TANPIN_KOKAN appears
            ' twice because both its before and after columns count. Names go into the SQL as
            ' written, so entries must be fixed identifiers.
            struct = New typDelCheck
            struct.SetValue("D02_MIT_BD", "見積データ", "HIN_CD", "KIKAKU")
            structAry.Add(struct)
            struct = New typDelCheck
            struct.SetValue("D07_JYU_BD", "受注データ", "HIN_CD", "KIKAKU")
            structAry.Add(struct)
            struct = New typDelCheck
            struct.SetValue("D09_TANPIN_KOKAN", "単品交換テーブル（交換前）", "HIN_CD", "KIKAKU_MAE")
            structAry.Add(struct)
            struct = New typDelCheck
            struct.SetValue("D09_TANPIN_KOKAN", "単品交換テーブル（交換後）", "HIN_CD", "KIKAKU_ATO")
            structAry.Add(struct)
            struct = New typDelCheck
            struct.SetValue("D12_URI_BD", "売上データ", "HIN_CD", "KIKAKU")
            structAry.Add(struct)
            struct = New typDelCheck
            struct.SetValue("D42_NYUSYU_BD", "入出庫データ", "HIN_CD", "KIKAKU")
            structAry.Add(struct)
            struct = New typDelCheck
            struct.SetValue("D61_SYURI", "修理データ", "HIN_CD", "KIKAKU")
            structAry.Add(struct)

            ' Tables are checked in list order, and the loop stops at the first table that uses
            ' the number, so the message names only that table.
            For index = 0 To structAry.Count - 1

                'SQL文(単品マスタ単品管理え番号の検索SQL)を取得する
                sq.Length = 0
                ' Only the existence of a row matters, so one referring column is enough to
                ' select.
                sq.AppendLine("SELECT " & structAry(index).ColNm & " FROM " & structAry(index).tblNm & " WHERE ")
                sq.AppendLine(" " & structAry(index).ColNm_Oya & " = '" & SqlEsc(PI_Struct.HIN_CD) & "' ")
                sq.AppendLine(" AND " & structAry(index).ColNm & " = N'" & SqlEsc(PI_Struct.KANRI_NO) & "' ")
                sq.AppendLine(" AND KAISYA_CD = '" & gstrKaiCd & "' ")

                'SQLを実行する
                ds = New DataSet
                ' ExecuteAdapter returns Inv when no row matches. Only then does the loop go on to
                ' the next table.
                rtn = Me.m_Com01.ExecuteAdapter(sq.ToString, ds, "")
                ' A match leaves the result at Cst_FatalErr with the table named in PO_ErrMsg, and
                ' FncDelete then stops.
                If rtn = Com01Def.Com01Err.Ok Then
                    'データがある場合
                    PO_ErrMsg = "この単品は" & structAry(index).tblJpnNm & "で使用されているため削除できません"
                    PO_ErrMsg = PO_ErrMsg & "(商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "])"
                    Exit Try
                ElseIf rtn <> Com01Def.Com01Err.Inv Then
                    '何らかのSQLエラーが発生した場合
                    PO_ErrMsg = structAry(index).tblJpnNm & "での使用チェックに失敗しました"
                    PO_ErrMsg = PO_ErrMsg & "(商品コード[" & PI_Struct.HIN_CD & "]、管理番号[" & PI_Struct.KANRI_NO & "])"
                    Exit Try
                End If
                ' Each table's DataSet is disposed before the next query creates a new one.
                ds.Dispose()
            Next

            '単品マスタ単品管理え番号の検索(使用チェック)
            FncDeleteCheck = FKCom.Cst_Normal
            Exit Try

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString & vbCrLf & stFrm.GetMethod().Name

        End Try

    End Function
    ''' <summary>除却日更新時の返却残確認</summary>
    ''' <param name="PI_Struct">単品情報</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>Cst_Normal=成功、-100=返却残あり、上記以外はエラー</returns>
    ''' <remarks></remarks>
    Public Function FncHenkZanCheck(ByRef PI_Struct As gtypTanpin _
                                        , ByRef PO_ErrMsg As String _
                                                ) As Integer
        ' The check runs without any lock. FncUpdate calls it inside its transaction before
        ' locking the item.
        FncHenkZanCheck = FKCom.Cst_FatalErr      'メソッドの戻り値

        Dim rtn As Com01Def.Com01Err                 'Com01の戻り値格納
        Dim sq As New StringBuilder           'ロックSQL格納
        Dim ds As DataSet = Nothing

        Try
            'エラーメッセージを初期化する
            PO_ErrMsg = ""

            sq.Length = 0
            sq.AppendLine("SELECT ")
            sq.AppendLine(" SYUKKA.JDATA_NO, ")
            ' Remaining quantity per shipment line is the shipped quantity minus all returns
            ' booked against that order line. Example: URI_SUR 1 with no return gives 1 and blocks
            ' disposal. With one return of 1 it gives 0, and the line drops out.
            sq.AppendLine(" (SYUKKA.URI_SUR - IsNull(HENSUM.SUR, 0)) AS ZAN_SUR ")
            sq.AppendLine("FROM ")
            ' The shipment lines are matched by HIN_CD, and their KIKAKU column holds the item
            ' number compared with KANRI_NO.
            sq.AppendLine("D08_JYU_SYUKKA AS SYUKKA ")
            sq.AppendLine("LEFT JOIN M62_HIN_SYU AS HIN_SYU ON ")
            sq.AppendLine(" HIN_SYU.HIN_SYU_CD = SYUKKA.HIN_SYU_CD AND ")
            sq.AppendLine(" HIN_SYU.KAISYA_CD = '" & gstrKaiCd & "' ")
            sq.AppendLine("LEFT JOIN ")
            ' The subquery sums the returns of each order line (JDATA_NO, JMEI_SEQ) across the
            ' whole company, so several partial returns count together.
            sq.AppendLine(" (SELECT JDATA_NO, JMEI_SEQ, SUM(HENK_SUR) AS SUR ")
            sq.AppendLine("  FROM D13_URI_HENKYAK ")
            sq.AppendLine("  WHERE KAISYA_CD = '" & gstrKaiCd & "' ")
            sq.AppendLine("  GROUP BY JDATA_NO, JMEI_SEQ ")
            sq.AppendLine(" ) AS HENSUM ON ")
            sq.AppendLine(" HENSUM.JDATA_NO = SYUKKA.JDATA_NO AND HENSUM.JMEI_SEQ = SYUKKA.JMEI_SEQ ")
            sq.AppendLine("WHERE ")
            sq.AppendLine(" SYUKKA.HIN_CD = '" & SqlEsc(PI_Struct.HIN_CD) & "' AND ")
            sq.AppendLine(" SYUKKA.KIKAKU = N'" & SqlEsc(PI_Struct.KANRI_NO) & "' AND ")
            ' This condition on HIN_SYU makes the LEFT JOIN act as an inner join, so a shipment
            ' whose HIN_SYU_CD has no M62_HIN_SYU row is not counted.
            sq.AppendLine(" HIN_SYU.HIN_SYU_BNR >= " & FKDef.genmHinSyuBnr.JyuSys_Min & " AND ")
            ' Only lines with a positive remainder are returned. Over-returned lines with a
            ' negative remainder drop out like fully returned ones.
            sq.AppendLine(" (SYUKKA.URI_SUR - IsNull(HENSUM.SUR, 0)) > 0 AND ")
            sq.AppendLine(" SYUKKA.KAISYA_CD = '" & gstrKaiCd & "' ")
            sq.Append(" ORDER BY ")
            sq.Append(" SYUKKA.HIN_CD ")

            'SQLを実行する
            ds = New DataSet
            rtn = Me.m_Com01.ExecuteAdapter(sq.ToString, ds, "")
            ' Any row at all means some shipped unit of this number is still waiting for its
            ' return.
            If rtn = Com01Def.Com01Err.Ok Then
                'データがある場合は、返却残がある。
                PO_ErrMsg = "商品コード[" & PI_Struct.HIN_CD & "]、単品管理番号[" & PI_Struct.KANRI_NO & "] は未返却があるため、除却日を登録できません"
                ' FncUpdate turns this -100 into -105 and writes nothing.
                FncHenkZanCheck = -100
                Exit Try
            ElseIf rtn <> Com01Def.Com01Err.Inv Then
                '何らかのSQLエラーが発生した場合
                PO_ErrMsg = "返却残のチェックに失敗しました(商品コード[" & PI_Struct.HIN_CD & "]、単品管理番号[" & PI_Struct.KANRI_NO & "])"
                Exit Try
            End If

            '在庫数チェック結果: 0（除却日を登録できる）
            ds.Dispose()
            FncHenkZanCheck = FKCom.Cst_Normal
            Exit Try

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString & vbCrLf & stFrm.GetMethod().Name

        End Try

    End Function
    ''' <summary>除却日更新時の在庫数のチェック</summary>
    ''' <param name="PI_Struct">単品情報</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>Cst_Normal=成功、-100=在庫数が1でない、上記以外はエラー</returns>
    ''' <remarks></remarks>
    Public Function FncZaikoSuCheck(ByRef PI_Struct As gtypTanpin _
                                        , ByRef PO_ErrMsg As String _
                                                ) As Integer
        ' PI_Struct is passed ByRef, so the jokyakuSoukoCd chosen here stays in the caller's
        ' struct for the ledger writes in FncUpdate.
        FncZaikoSuCheck = FKCom.Cst_FatalErr      'メソッドの戻り値

        Dim rtn As Com01Def.Com01Err                 'Com01の戻り値格納
        Dim sq As New StringBuilder           'ロックSQL格納
        Dim ds As DataSet = Nothing

        Try
            'エラーメッセージを初期化する
            PO_ErrMsg = ""

            '除却日の倉庫を設定できない状態で初期化
            PI_Struct.jokyakuSoukoCd = ""

            'SQL文(単品マスタ単品管理え番号の検索SQL)を取得する
            sq.Length = 0
            ' The query totals SUR per warehouse for this number, so the total stock is the sum of
            ' the per-warehouse figures.
            sq.AppendLine("SELECT ")
            sq.AppendLine(" R31.SOUKO_CD, SUM(R31.SUR) AS SUR ")
            sq.AppendLine("FROM ")
            sq.AppendLine("R31_SOUKO_HIN AS R31 ")
            sq.AppendLine("WHERE ")
            sq.AppendLine(" R31.HIN_CD = '" & SqlEsc(PI_Struct.HIN_CD) & "' AND ")
            sq.AppendLine(" R31.KANRI_NO = N'" & SqlEsc(PI_Struct.KANRI_NO) & "' AND ")
            ' Counts movements from the stock start date up to and including the disposal date.
            sq.AppendLine(" R31.DEN_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND ")
            sq.AppendLine(" R31.DEN_YMD <= '" & SqlEsc(PI_Struct.JOKYAKU_YMD) & "' AND ")
            ' Rows with any of these four DENKU_CD values are left out of the count.
            sq.AppendLine(" R31.DENKU_CD <> '813' AND ")
            sq.AppendLine(" R31.DENKU_CD <> '812' AND ")
            sq.AppendLine(" R31.DENKU_CD <> 'B14' AND ")
            sq.AppendLine(" R31.DENKU_CD <> 'B13' AND ")
            ' Leaving out the disposal row keeps an earlier -1 from dropping the count to zero
            ' when a disposal date is edited again.
            sq.AppendLine(" R31.HIN_SYU_BNR <> " & FKDef.genmHinSyuBnr.SystemUse_Jokyaku & " AND ")
            sq.AppendLine(" R31.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Rows come ordered by SOUKO_CD, which decides the winner when more than one warehouse
            ' totals exactly 1.
            sq.AppendLine("GROUP BY R31.SOUKO_CD ")
            sq.AppendLine("ORDER BY R31.SOUKO_CD ")

            'SQLを実行する
            ds = New DataSet
            rtn = Me.m_Com01.ExecuteAdapter(sq.ToString, ds, "")
            ' No rows (Inv) is a stock of 0 and is refused below like any total other than 1.
            If rtn = Com01Def.Com01Err.Ok OrElse rtn = Com01Def.Com01Err.Inv Then
                '1月1日からの在庫が0または2個以上ある場合、除却する事ができない
                Dim zaikoSur As Decimal = 0D
                ' Every warehouse total is added to zaikoSur, including negative ones, so stock
                ' moved between warehouses nets out.
                For index = 0 To ds.Tables(0).Rows.Count - 1
                    zaikoSur += CType(ds.Tables(0).Rows(index)("SUR"), Decimal)
                    ' The warehouse whose own total is exactly 1 becomes the disposal warehouse,
                    ' and if several qualify the last in SOUKO_CD order wins. Example: +1 into A,
                    ' -1 out of A and +1 into B give A=0, B=1 and a total of 1, so B is chosen.
                    If CType(ds.Tables(0).Rows(index)("SUR"), Decimal) = 1D Then
                        PI_Struct.jokyakuSoukoCd = CType(ds.Tables(0).Rows(index)("SOUKO_CD"), String)
                    End If
                Next
                ' Example: +1 opening stock in A and +1 entered in B give A=1, B=1 and a total of
                ' 2. The check is refused, and the message shows 2 in the gstrFmtSurSyosuDisp
                ' format.
                If zaikoSur <> 1D Then
                    '在庫数がが1でない時、除却日を設定してテーブル更新に進ませない。
                    PO_ErrMsg = "商品コード[" & PI_Struct.HIN_CD & "]、単品管理番号[" & PI_Struct.KANRI_NO & "] は除却日の在庫数が" & zaikoSur.ToString(gstrFmtSurSyosuDisp) & "のため除却日を登録できません。（在庫数が１の場合のみ、除却日を登録できます）"
                    ' This second line of the message points the user to the sold flag, because
                    ' FncUpdate runs this check only when URI_SUMI_FL is False.
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & vbCrLf & "既に売却済みで除却日を登録したい場合は売上済みをONにすると登録できます"
                    '参考売上していない時にも「除却日を登録できません」としてしまうかもしれない。
                    '売上処理は単品の明細を見ないと処理されるかがわからない為。
                    '見た目上で売上対象にする時、除却日が設定できず、除却していなくても流用売上をまず売上処理する作業が必要かもしれない。
                    FncZaikoSuCheck = -100
                    ' The total can be 1 with no single warehouse at 1. Example: A=2 and B=-1 sum
                    ' to 1, but no warehouse is chosen, so the check is refused.
                    Exit Try
                ElseIf PI_Struct.jokyakuSoukoCd = "" Then
                    '在庫数が1でも、在庫数=1の倉庫が無いのはExit Tryせざる得ない
                    PO_ErrMsg = "商品コード[" & PI_Struct.HIN_CD & "]、単品管理番号[" & PI_Struct.KANRI_NO & "] は除却日の在庫数＝１の倉庫が無いため、除却日を登録できません"
                    '参考売上していない時にも「除却日を登録できません」としてしまうかもしれない。
                    '売上処理は単品の明細を見ないと処理されるかがわからない為。
                    '見た目上で売上対象にする時、除却日が設定できず、除却していなくても流用売上をまず売上処理する作業が必要かもしれない。
                    FncZaikoSuCheck = -100
                    Exit Try
                End If
            Else
                '何らかのSQLエラーが発生した場合
                PO_ErrMsg = "在庫数のチェックに失敗しました(商品コード[" & PI_Struct.HIN_CD & "]、単品管理番号[" & PI_Struct.KANRI_NO & "])"
                ' Any result other than Ok or Inv is a query failure and leaves Cst_FatalErr.
                Exit Try
            End If

            '在庫数チェック結果: 0（除却日を登録できる）
            ds.Dispose()
            ' Reaching here means the total is exactly 1 and jokyakuSoukoCd names a warehouse
            ' holding 1.
            FncZaikoSuCheck = FKCom.Cst_Normal
            Exit Try

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString & vbCrLf & stFrm.GetMethod().Name

        End Try

    End Function

    ''' <summary>対象レコードの存在を大文字小文字を考慮して確認する</summary>
    ''' <param name="PI_hinCd">商品情報keyCD</param>
    ''' <param name="PI_cd">追加対象のキー項目データ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>Cst_Normal:追加してよい、-100:同じキーがある、Cst_FatalErr:更新処理を継続してはいけないエラー</returns>
    ''' <remarks>前提：更新又は追加しようとしているキー項目はすべてCHAR又はVARCHARで、かつ英字は大文字と小文字の別があるもの</remarks>
    Public Function CheckCd_Lower(ByVal PI_hinCd As String, ByVal PI_cd As String, ByRef PO_ErrMsg As String) As Integer

        Dim strSql As New System.Text.StringBuilder
        ' ret starts at Cst_FatalErr, so the Catch path and the query-failure path both return it.
        Dim ret As Integer = FKCom.Cst_FatalErr
        Dim rtn As Com01Def.Com01Err
        Dim ds As New DataSet

        Try
            PO_ErrMsg = ""
            'SQL分取得
            strSql.Length = 0
            ' HIN_CD is matched exactly and the company is fixed, so only numbers of the same item
            ' count as clashes.
            strSql.AppendLine("SELECT KANRI_NO FROM M57_TANPIN")
            strSql.AppendLine("WHERE ")
            strSql.AppendLine(" HIN_CD = '" & SqlEsc(PI_hinCd) & "' AND ")
            ' Lowercasing both sides finds the number whatever its case; HIN_CD is matched
            ' exactly.
            strSql.AppendLine(" LOWER(KANRI_NO) = LOWER(N'" & SqlEsc(PI_cd.Trim) & "') ")
            strSql.AppendLine(" AND KAISYA_CD = '" & gstrKaiCd & "' ")

            'SQL実行
            ds = New DataSet
            rtn = Me.m_Com01.ExecuteAdapter(strSql.ToString, ds, "")

            'トラブル発生
            If rtn < Com01Def.Com01Err.Ok Then
                ' Query failure returns Cst_FatalErr with this message, and FncInsert stops before
                ' opening its transaction.
                PO_ErrMsg = "単品マスタの読み込みに失敗しました。"
                ' A GoTo out of the Try still runs the Finally, so the DataSet is disposed on
                ' every way out.
                GoTo PROC_EXIT
            End If
            ' No number of this item matches, whatever its case, so the insert may go ahead.
            If rtn = Com01Def.Com01Err.Inv Then
                '追加してよい(同じキーが存在しない)
                ret = FKCom.Cst_Normal
                GoTo PROC_EXIT
            End If

            ' Only the first match is compared. An exact duplicate passes here and is left to the
            ' INSERT, whose primary-key error gives -100. Example: with "ab1" stored, adding "AB1"
            ' gives -100, while adding "ab1" passes.
            If CStr(ds.Tables(0).Rows(0)("KANRI_NO")).Trim <> PI_cd.Trim Then
                '大文字小文字だけが異なっているキーが既に登録されている
                ret = -100
                GoTo PROC_EXIT
            End If

            ' The stored number equals the new one exactly after trimming, so this passes and the
            ' INSERT's primary-key check decides.
            ret = FKCom.Cst_Normal
            GoTo PROC_EXIT

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrm As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod().ReflectedType.ToString & vbCrLf & stFrm.GetMethod().Name
        Finally
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

' Every GoTo lands here after the Finally block has run, and the Catch falls through to the same
' point, so ret is the single result.
PROC_EXIT:
        Return ret

    End Function
#Region "構造体定義"
    ''' <summary>単品データを読み込む構造体</summary>
    Public Structure gtypTanpin
        ''' <summary>
        ''' HIN_CD, KANRI_NO and the company code together form the key used by every write and lock
        ''' in this class.
        ''' </summary>
        Dim HIN_CD As String
        ''' <summary>
        ''' HIN_NM, HIN_RM, KIZAI_FL and the *_RM names come from the read joins; no write in this
        ''' class stores them.
        ''' </summary>
        Dim HIN_NM As String
        Dim HIN_RM As String
        Dim KIZAI_FL As FKDef.genmKizaiFl
        ''' <summary>
        ''' FncInsert compares KANRI_NO case-insensitively through CheckCd_Lower, while updates,
        ''' deletes and locks match it exactly.
        ''' </summary>
        Dim KANRI_NO As String
        ''' <summary>
        ''' ST_KAZN_YMD is compared as text with gunyZAIKO_KAISI_YMD, so it must use the same
        ''' fixed-width format for the comparison to follow date order.
        ''' </summary>
        Dim ST_KAZN_YMD As String
        Dim SOUKO_CD As String
        Dim SOUKO_RM As String
        Dim KENSA_YMD_ZENKAI As String
        Dim KENSA_YMD_YOTEI As String
        Dim ZAIKO_KIN As Decimal
        Dim SYUTOKU_YMD As String
        Dim SYUTOKU_KIN As Decimal
        Dim TAIYO_NENSU As Integer
        ''' <summary>
        ''' A non-blank JOKYAKU_YMD makes FncUpdate run the return check, and also the stock check
        ''' when the item is unsold, before anything is written.
        ''' </summary>
        Dim JOKYAKU_YMD As String
        ''' <summary>
        ''' When this is True, FncUpdate skips the stock check and FncKousin_R31_SOUKO_HIN removes
        ''' any disposal row.
        ''' </summary>
        Dim URI_SUMI_FL As Boolean
        Dim MAKER_NM As String
        Dim MODEL_NM As String
        Dim SERIAL_NO As String
        Dim SHOP_NM As String
        Dim SYOZOKU_JIGYOU_CD As String
        Dim SYOZOKU_JIGYOU_RM As String

        Dim CAR_SYU_FL As FKDef.genmCarSyuFl
        Dim CAR_KEI_FL As FKDef.genmCarKeiFl
        Dim CAR_LISENCE_NO As String
        Dim CAR_NAME As String
        Dim CAR_COLOR As String
        Dim COMMENT As String

        Dim SOUKO_CD_NOW As String
        Dim SOUKO_RM_NOW As String
        Dim SOUKO_CD_SEKI As String
        Dim SOUKO_RM_SEKI As String

        ''' <summary>
        ''' TRK_YMD is written only by FncInsert. FncUpdate never changes it.
        ''' </summary>
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim INPMAN As String
        ''' <summary>
        ''' CNTER holds the value last read. FncUpdate passes it to FncLockMyRec, and the UPDATE
        ''' raises the stored value by one.
        ''' </summary>
        Dim CNTER As Integer
        ''' <summary>
        ''' Only Del is tested in this class; Initialize sets Skip.
        ''' </summary>
        Dim KousinSiji As MstDef.defKousin

        ''' <summary>
        ''' Disposal warehouse found by FncZaikoSuCheck for the disposal ledger row; it is not an
        ''' M57_TANPIN column.
        ''' </summary>
        Dim jokyakuSoukoCd As String

        Public Sub Initialize()
            HIN_CD = ""
            HIN_NM = ""
            HIN_RM = ""
            ' Sonota is not Car, so SubKoumokuTyosei blanks the car fields of a struct that only
            ' Initialize has filled.
            KIZAI_FL = FKDef.genmKizaiFl.Sonota
            KANRI_NO = ""
            ST_KAZN_YMD = ""
            SOUKO_CD = ""
            SOUKO_RM = ""
            KENSA_YMD_ZENKAI = ""
            KENSA_YMD_YOTEI = ""
            ' Assigning Nothing to a Decimal gives 0, so both amounts start at 0.
            ZAIKO_KIN = Nothing
            SYUTOKU_YMD = ""
            SYUTOKU_KIN = Nothing
            TAIYO_NENSU = 0
            JOKYAKU_YMD = ""
            URI_SUMI_FL = False
            MAKER_NM = ""
            MODEL_NM = ""
            SERIAL_NO = ""
            SHOP_NM = ""
            SYOZOKU_JIGYOU_CD = ""

            CAR_SYU_FL = FKDef.genmCarSyuFl.None
            CAR_KEI_FL = FKDef.genmCarKeiFl.None
            CAR_LISENCE_NO = ""
            CAR_NAME = ""
            CAR_COLOR = ""
            COMMENT = ""

            SOUKO_CD_NOW = ""
            SOUKO_RM_NOW = ""
            SOUKO_CD_SEKI = ""
            SOUKO_RM_SEKI = ""

            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            ' -1 is the value FncLockMyRec treats as no counter to compare, so a struct built with
            ' Initialize alone is saved without the concurrent-change check.
            CNTER = -1
            ' Skip is anything but Del, so a struct from Initialize refreshes the ledger rather
            ' than deleting them.
            KousinSiji = MstDef.defKousin.Skip

            jokyakuSoukoCd = ""
        End Sub
    End Structure

    ''' <summary>削除時チェック用構造体</summary>
    Private Structure typDelCheck
        ''' <summary>
        ''' tblNm and the two column names go into the SQL text as they are, while tblJpnNm is used
        ''' only in messages.
        ''' </summary>
        Dim tblNm As String
        Dim tblJpnNm As String
        Dim ColNm_Oya As String
        Dim ColNm As String
        ''' <summary>
        ''' SetValue fills all four fields at once, so each list entry in FncDeleteCheck is complete
        ''' before it is added.
        ''' </summary>
        Public Sub SetValue(ByVal PI_tblNm As String, ByVal PI_JpnNm As String, ByVal PI_ColNm_Oya As String, ByVal PI_ColNm As String)
            tblNm = PI_tblNm
            tblJpnNm = PI_JpnNm
            ColNm_Oya = PI_ColNm_Oya
            ColNm = PI_ColNm
        End Sub
    End Structure

#End Region

End Class

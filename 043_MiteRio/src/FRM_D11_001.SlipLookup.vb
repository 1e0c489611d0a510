' Supports the sales entry form in two ways. The first function turns a list of sales headers into
' rows for the shared lookup grid (FK05.ShowSansyo) and passes the chosen row index back to the
' caller. The second loads the customer and billing master records into the form-level fields
' m_Toksk and m_Seqsk through m_clsToksk, then fills m_SimeYmdChkArgs from the billing record.
' Both functions start their return code at -255 and change it only on success. Both catch
' exceptions and turn them into a message, which the Finally block shows in a dialog.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports System.Reflection
Imports FarPoint.Win

Partial Public Class FRM_D11_001

    Inherits FRM_COM01_001

#Region " フィールド(ローカル変数) "

#End Region

    ''' <summary>
    ''' 売上入力：伝票No参照画面表示
    ''' </summary>
    ''' <param name="PI_DataLst">売上LIST</param>
    ''' <param name="PO_SelIdx">画面のSELECTED_INDEX</param>
    ''' <returns>処理結果</returns>
    Private Function ShowSansyoForDenNo(ByVal PI_DataLst As List(Of CLS_D11_Uri.gtypUriHd), _
                                 ByRef PO_SelIdx As Integer _
                                 ) As Integer

        ' RtnCode stays -255 unless FK05.ShowSansyo returns 0, so the caller gets -255 both for a
        ' failed display and for an exception.
        Dim RtnCode As Integer
        Dim sMsg As String
        '参照表示用列定義構造体
        Dim typColStyles As New FK05.gtypFK05ColStyles
        '参照表示用LIST
        Dim lstDisp As New List(Of FK05.gtypFK05Data)
        Dim typDisp As New FK05.gtypFK05Data

        RtnCode = -255     'Return値
        sMsg = ""

        Try

            ' The index is reset to 0 first, so the caller sees 0 if an exception occurs before
            ' the lookup runs.
            PO_SelIdx = 0

            '------------------------------------------------------
            '参照表示用列定義構造体にデータを格納
            '------------------------------------------------------
            typColStyles.Initialize()
            ' Freezing three columns keeps the data number, slip number and sales date in place
            ' while the other columns scroll sideways.
            typColStyles.FrozenColCnt = 3

            With typColStyles.Col_0
                .Title = "データNo"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                ' With width 0 and Visible True, the data number is carried in the grid rows
                ' without taking screen space.
                .Width = 0
                .Visible = True
            End With

            With typColStyles.Col_1
                .Title = "伝票No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With

            With typColStyles.Col_2
                .Title = "売上日"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 80
                .Visible = True
            End With

            With typColStyles.Col_3
                .Title = "計上"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                .Width = 40
                .Visible = True
            End With

            With typColStyles.Col_4
                .Title = "受注No"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Width = 70
                .Visible = True
            End With

            With typColStyles.Col_5
                .Title = "件名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 200
                .Visible = True
            End With

            With typColStyles.Col_6
                .Title = "得意先略名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With

            With typColStyles.Col_7
                .Title = "現場名１"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 120
                .Visible = True
            End With

            With typColStyles.Col_8
                .Title = "担当者略名"
                .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .Width = 80
                .Visible = True
            End With


            '------------------------------------------------------
            'データNoリスト作成
            '------------------------------------------------------
            With lstDisp
                .Clear()
                ' If PI_DataLst is empty, the loop does not run and ShowSansyo receives an empty
                ' list.
                For Cnt As Integer = 0 To PI_DataLst.Count - 1
                    ' The same typDisp variable is reused for every row, so Initialize clears the
                    ' values from the previous row before this row's fields are set.
                    typDisp.Initialize()

                    typDisp.Fld_0 = CStr(PI_DataLst(Cnt).DATA_NO)
                    typDisp.Fld_1 = CStr(PI_DataLst(Cnt).DEN_NO)
                    typDisp.Fld_2 = PI_DataLst(Cnt).DEN_YMD
                    ' Only an 8-character date is reformatted into the slash style; any other
                    ' length, including empty, is shown unchanged.
                    If typDisp.Fld_2.Length = 8 Then
                        typDisp.Fld_2 = Com06.ToYMDFormat(typDisp.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    ' A slip whose posting flag equals Sumi is shown with a filled square; every
                    ' other flag value gets a hollow square.
                    If PI_DataLst(Cnt).KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                        typDisp.Fld_3 = "■"
                    Else
                        typDisp.Fld_3 = "□"
                    End If
                    typDisp.Fld_4 = PI_DataLst(Cnt).JYU_NO
                    typDisp.Fld_5 = PI_DataLst(Cnt).KENMEI
                    typDisp.Fld_6 = PI_DataLst(Cnt).TOKSK_RM
                    typDisp.Fld_7 = PI_DataLst(Cnt).GENBA_NM1
                    typDisp.Fld_8 = PI_DataLst(Cnt).TAN_RM

                    .Add(typDisp)
                Next
            End With

            ' Rows are added in the same order as PI_DataLst, so the index returned through
            ' PO_SelIdx can be used directly as a position in that list.
            If FK05.ShowSansyo(Me, "伝票No", typColStyles, lstDisp, PO_SelIdx) = 0 Then
                RtnCode = 0
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            ' Frame 0 is this method itself, so the message names this class and this function.
            Dim sf As StackFrame = st.GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod.ReflectedType.ToString() & vbCrLf _
                    & sf.GetMethod.Name
        Finally
            ' The dialog appears only when a message was set, so a normal run shows nothing.
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' 処理中売上データの請求先関連マスタデータを取得し構造体に格納します
    ''' </summary>
    ''' <param name="PI_TokskCd">得意先Cd</param>
    ''' <param name="PI_SeqskCd">請求先Cd</param>
    ''' <param name="PI_FindSiyoKbn">使用区分検索条件</param>
    ''' <returns>処理結果</returns>
    Private Function GetTokskStruct(ByVal PI_TokskCd As String, _
                                    ByVal PI_SeqskCd As String, _
                                    Optional ByVal PI_FindSiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.SiyoOn _
                                    ) As Integer

        ' The result is 0 on success and 15 when the customer lookup returns 15; every other
        ' failure gives -255.
        Dim RtnCode As Integer
        Dim Ret As Integer
        Dim sMsg As String

        RtnCode = -255 '処理結果
        sMsg = ""       'メッセージ

        ' The check structure and all three master fields are cleared first, so a failed lookup
        ' leaves them empty instead of holding another slip's data.
        Try

            '検収約定状態取得用構造体クリア
            m_SimeYmdChkArgs.Initialize()

            '得意先マスタ
            m_Toksk.Initialize(False)
            '請求先マスタ
            m_Seqsk.Initialize(False)
            '現場マスタ
            m_GenbaRec.Initialize()

            '得意先マスタ取得
            Ret = m_clsToksk.GetOneToksk(PI_TokskCd, sMsg, PI_FindSiyoKbn)
            ' Any message GetOneToksk puts into sMsg is shown by the Finally block. A result of 15
            ' is passed on to the caller, and any other nonzero result gives -255.
            If Ret = 0 Then
                '得意先マスタデータ
                m_Toksk = m_clsToksk.myData
            ElseIf Ret = 15 Then
                RtnCode = 15
                Exit Try
            Else
                Exit Try
            End If

            ' The billing record is chosen in this order: a blank code uses OyaData from the
            ' customer lookup; a code equal to the customer code reuses m_Toksk; a code equal to
            ' the customer's own SEQSK_CD uses OyaData; any other code is looked up separately.
            If PI_SeqskCd.Trim() = "" Then
                '請求先Cdなし
                '請求先に親（得意先）を設定
                m_Seqsk = m_clsToksk.OyaData
            ElseIf PI_SeqskCd.Trim() = PI_TokskCd.Trim() Then
                '上（処理中データ）で取得した得意先情報を設定
                m_Seqsk = m_Toksk
            ElseIf PI_SeqskCd.Trim() = m_Toksk.SEQSK_CD.Trim() Then
                '請求先にも親（得意先）を設定
                m_Seqsk = m_clsToksk.OyaData
            Else

                '請求先マスタ取得
                Ret = m_clsToksk.GetOneToksk(PI_SeqskCd, sMsg, MstDef.defFindSiyoKbn.All)
                ' The separate lookup searches with the All usage condition. Here a result of 15
                ' is reported as a system error about a deleted master, and the return code stays
                ' -255.
                If Ret = 0 Then
                    '請求先マスタデータ
                    m_Seqsk = m_clsToksk.myData
                ElseIf Ret = 15 Then
                    sMsg = "システムエラーです。" & vbCrLf & _
                           "処理対象の売上データの請求先のマスタのデータが削除されています。"
                    Exit Try
                Else
                    Exit Try
                End If
            End If

            '日付チェック用請求先データ
            With m_SimeYmdChkArgs
                '請求先の通常サイト 
                .KAISYU_CD(0) = Trim(m_Seqsk.KAISYU_CD_TUDO)
                .KAISYU_NM(0) = Trim(m_Seqsk.KAISYU_NM_TUDO)
                '請求先の通常回収日
                .SIME_YMD(1) = CStr(m_Seqsk.SIME_YMD1).PadLeft(2, "0"c)
                .KAISYU_CD(1) = Trim(m_Seqsk.KAISYU_CD1)
                .KAISYU_NM(1) = Trim(m_Seqsk.KAISYU_NM1)
                .SIME_YMD(2) = "00"
                .KAISYU_CD(2) = ""
                .KAISYU_NM(2) = ""
                .SIME_YMD(3) = "00"
                .KAISYU_CD(3) = ""
                .KAISYU_NM(3) = ""
                '請求先の中内決済条件 
                .KET_MD(0) = Trim(m_Seqsk.CHUKET_MD)
                .KET_KAISYU_CD(0) = Trim(m_Seqsk.CHUKET_KAISYU_CD)
                .KET_KAISYU_NM(0) = Trim(m_Seqsk.CHUKET_KAISYU_NM)
                '請求先の本決済条件
                .KET_MD(1) = Trim(m_Seqsk.HONKET_MD)
                .KET_KAISYU_CD(1) = Trim(m_Seqsk.HONKET_KAISYU_CD)
                .KET_KAISYU_NM(1) = Trim(m_Seqsk.HONKET_KAISYU_NM)
            End With

            ' 0 is set only after both records are loaded and the check structure is fully filled.
            RtnCode = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod.ReflectedType.ToString() & vbCrLf _
                    & sf.GetMethod.Name
        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnCode

    End Function

End Class

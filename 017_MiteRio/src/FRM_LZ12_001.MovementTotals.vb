Imports GrapeCity.Spreadsheet
Imports System.Math


Partial Public Class FRM_LZ12_001
    Inherits FRM_COM01_001

#Region "リスト設定時のエラー時、非表示制御"

#End Region


    Private Enum MyMode
        InitErr
        Init
        Hyoji
    End Enum

#Region "コンボボックス切替"


#End Region

#Region "定数"


#End Region

#Region "データ行数"

#End Region

#Region "初期処理"

#End Region

#Region "データ取得"


#End Region

#Region "行挿入処理"
    ''' <summary>
    ''' Totals the movement rows for one warehouse, item and lot, then decides whether that unit is
    ''' printed. PI_ZanSur is its opening balance. PO_drHasseiArr gets the matching rows sorted by
    ''' date, slip type, slip number and line, so the caller can walk them in order. Quotes in the
    ''' keys are doubled before they go into the filter. The three exclusion checks run in a fixed
    ''' order, and the first one that matches returns 100.
    ''' </summary>
    Private Function HasseiSum_Tanpin(PI_TanpinKei As KeiStruct, PI_ZanSur As Decimal, ByRef PO_drHasseiArr As DataRow(), ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = CLS_NAME & "Sub HasseiInsert_Tanpin()"

        ' -255 stays the result only when an exception is caught, and then PO_ErrMsg holds the
        ' message. 0 means show the item or lot and 100 means skip it.
        HasseiSum_Tanpin = -255

        Try

            PO_ErrMsg = ""

            ' These are local totals used only for the exclusion tests. The shared m_hinKei and
            ' m_tanpinKei are built row by row in AddKei_HasseiSur instead.
            Dim KasiSur As Decimal = 0
            Dim HenkSur As Decimal = 0
            Dim UriSur As Decimal = 0
            Dim SirSur As Decimal = 0
            Dim NyuSur As Decimal = 0
            Dim SyuSur As Decimal = 0

            '発生データの集計

            PO_drHasseiArr = m_ds.Tables("Hassei").Select("SOUKO_CD = '" & Replace(PI_TanpinKei.SoukoCd, "'", "''") & "'" &
                                                   " AND HIN_CD = '" & Replace(PI_TanpinKei.HinCd, "'", "''") & "'" &
                                                       " AND KANRI_NO = '" & Replace(PI_TanpinKei.KanriNo, "'", "''") & "'",
                                                   "YMD, DENPYO_TYPE, DEN_NO, LINE_NO")


            ' All six totals are built before any exclusion check, because the closing balance and
            ' all-zero tests need them. An empty array leaves them all at 0.
            For i = 0 To PO_drHasseiArr.Length - 1

                ' CDec throws on a DBNull column, so a null quantity ends in the Catch block with
                ' -255.
                KasiSur += CDec(PO_drHasseiArr(i)("KASI_SUR"))
                HenkSur += CDec(PO_drHasseiArr(i)("HENK_SUR"))
                UriSur += CDec(PO_drHasseiArr(i)("URI_SUR"))
                SirSur += CDec(PO_drHasseiArr(i)("SIR_SUR"))
                NyuSur += CDec(PO_drHasseiArr(i)("NYU_SUR"))
                SyuSur += CDec(PO_drHasseiArr(i)("SYU_SUR"))

            Next

            '0出庫除外
            If m_Joken.Jogai_Hassei0 Then
                ' This applies only when the no-movement option is on. A lot with an opening
                ' balance but no rows in the period is then skipped.
                If PO_drHasseiArr.Length = 0 Then
                    Return 100
                End If
            End If

            '0終了残除外
            If m_Joken.Jogai_EndZan0 Then
                ' This is the closing balance: start - lending + return + sales + purchase +
                ' receipt - shipment. For example, 10 - 3 + 1 + 0 + 0 + 2 - 5 = 5, so that row is
                ' kept.
                If PI_ZanSur - KasiSur + HenkSur + UriSur + SirSur + NyuSur - SyuSur = 0 Then
                    Return 100
                End If
            End If

            '全て0除外
            If m_Joken.Jogai_All0 Then
                ' Rows can exist and still sum to zero. For example, purchases of +2 and -2 with
                ' an opening balance of 0 leave every total at 0, so the lot is skipped.
                If PI_ZanSur = 0 AndAlso
               KasiSur = 0 AndAlso
               HenkSur = 0 AndAlso
               UriSur = 0 AndAlso
               SirSur = 0 AndAlso
               NyuSur = 0 AndAlso
               SyuSur = 0 Then
                    Return 100
                End If
            End If

            Return 0

        Catch ex As Exception
            ' Frame 0 of a new trace is this method, so the message names this class and method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod().ReflectedType.ToString() & vbCrLf &
                        st.GetMethod().Name
        End Try

    End Function

#End Region


    ''' <summary>
    ''' Sets three display flags for the row at PI_NowRowIndex by comparing it with the rows before
    ''' and after it, which are normally PO_drHasseiArr in its sorted order. The function's value is
    ''' never assigned, so it returns 0 on every path. Callers read only the ByRef flags. The index
    ''' must lie between 0 and Length - 1, because an empty array or an index outside that range
    ''' throws.
    ''' </summary>
    Private Function HyojiHantei(ByRef PI_drRowArr As DataRow(),
                                 ByRef PI_NowRowIndex As Integer,
                                 ByRef PO_HyojiZan As Boolean,
                                 ByRef PO_HyojiYmd As Boolean,
                                 ByRef PO_HyojiDenNo As Boolean) As Integer

        Const THIS_METHOD_NAME As String = CLS_NAME & "Function HyojiHantei()"

        Dim drZen As DataRow = Nothing
        Dim drNow As DataRow = Nothing
        Dim drGo As DataRow = Nothing

        ' The first row has no previous row and the last row has no next row. drZen and drGo stay
        ' Nothing there, which counts as a change.
        If PI_NowRowIndex <> 0 Then drZen = PI_drRowArr(PI_NowRowIndex - 1)

        drNow = PI_drRowArr(PI_NowRowIndex)

        If PI_NowRowIndex <> PI_drRowArr.Length - 1 Then
            drGo = PI_drRowArr(PI_NowRowIndex + 1)
        End If

        '残表示判断
        If drGo Is Nothing OrElse CStr(drNow("YMD")).Trim <> CStr(drGo("YMD")).Trim Then
            ' The balance goes on the last row of each date. For dates 0401, 0401, 0402, row 0
            ' gets False and rows 1 and 2 get True.
            PO_HyojiZan = True
        Else
            If m_Joken.Tyohyo = TyohyoSyu.CdTanpin Then
                If drGo Is Nothing OrElse CStr(drNow("KANRI_NO")).Trim <> CStr(drGo("KANRI_NO")).Trim Then
                    PO_HyojiZan = True
                Else
                    PO_HyojiZan = False
                End If
            Else
                ' Outside the lot layout, a lot change on the same date does not force the balance
                ' to show.
                PO_HyojiZan = False
            End If
        End If

        '年月日表示判断(残表示無しの場合に使う)
        If drZen Is Nothing OrElse CStr(drZen("YMD")).Trim <> CStr(drNow("YMD")).Trim Then
            PO_HyojiYmd = True
        Else
            If m_Joken.Tyohyo = TyohyoSyu.CdTanpin Then
                ' In the lot layout, the first row of a new lot shows its date even when the date
                ' is unchanged.
                If drZen Is Nothing OrElse CStr(drZen("KANRI_NO")).Trim <> CStr(drNow("KANRI_NO")).Trim Then
                    PO_HyojiYmd = True
                Else
                    PO_HyojiYmd = False
                End If
            Else
                PO_HyojiYmd = False
            End If
        End If

        '伝票№表示判断
        If drZen Is Nothing OrElse
            CStr(drZen("DATA_TYPE")).Trim <> CStr(drNow("DATA_TYPE")).Trim OrElse
                CStr(drZen("DEN_NO")).Trim <> CStr(drNow("DEN_NO")).Trim Then
            PO_HyojiDenNo = True
        Else
            If m_Joken.Tyohyo = TyohyoSyu.CdTanpin Then
                ' A lot change always shows the slip number. Exit Function returns 0 here.
                If drZen Is Nothing OrElse CStr(drZen("KANRI_NO")).Trim <> CStr(drNow("KANRI_NO")).Trim Then

                    PO_HyojiDenNo = True
                    Exit Function
                End If
            End If

            ' This reads PO_HyojiYmd, so the date check must run before this one.
            If PO_HyojiYmd Then
                PO_HyojiDenNo = True
            Else
                ' The slip number is hidden only when the type, slip number, date and (in the lot
                ' layout) lot all match the previous row.
                PO_HyojiDenNo = False
            End If

        End If


    End Function


    ''' <summary>
    ''' Adds one movement row's six quantities to the shared running totals. It only adds, so the
    ''' caller must reset m_hinKei and m_tanpinKei between groups, for example with
    ''' KeiStruct.Initialize. Otherwise totals carry over from the previous item or lot.
    ''' </summary>
    Private Sub AddKei_HasseiSur(ByRef PI_drHassei As DataRow)

        m_hinKei.KasiSur += CDec(PI_drHassei("KASI_SUR"))
        m_hinKei.HenkSur += CDec(PI_drHassei("HENK_SUR"))
        m_hinKei.UriSur += CDec(PI_drHassei("URI_SUR"))
        m_hinKei.SirSur += CDec(PI_drHassei("SIR_SUR"))
        m_hinKei.NyuSur += CDec(PI_drHassei("NYU_SUR"))
        m_hinKei.SyuSur += CDec(PI_drHassei("SYU_SUR"))

        ' Item totals always grow, but lot totals grow only in the lot layout.
        If MDL_LZ12_Main.m_Joken.Tyohyo = TyohyoSyu.CdTanpin Then
            m_tanpinKei.KasiSur += CDec(PI_drHassei("KASI_SUR"))
            m_tanpinKei.HenkSur += CDec(PI_drHassei("HENK_SUR"))
            m_tanpinKei.UriSur += CDec(PI_drHassei("URI_SUR"))
            m_tanpinKei.SirSur += CDec(PI_drHassei("SIR_SUR"))
            m_tanpinKei.NyuSur += CDec(PI_drHassei("NYU_SUR"))
            m_tanpinKei.SyuSur += CDec(PI_drHassei("SYU_SUR"))
        End If

    End Sub

    ''' <summary>
    ''' Holds a group's key and name fields together with its six movement totals and its balances.
    ''' It is a value type, so a copy passed ByVal, such as PI_TanpinKei, changes independently of
    ''' the field it came from.
    ''' </summary>
    Structure KeiStruct
        Dim DataType As String
        Dim DataNo As Integer
        Dim SoukoCd As String
        Dim SoukoRm As String
        Dim HinCd As String
        Dim HinNm As String
        '終端行挿入#間の行挿入追加20230205
        Dim HinKm As String
        Dim HinRm As String
        Dim KanriNo As String
        Dim KasiSur As Decimal
        Dim HenkSur As Decimal
        Dim UriSur As Decimal
        Dim SirSur As Decimal
        Dim NyuSur As Decimal
        Dim SyuSur As Decimal
        Dim ZanSur As Decimal
        Dim StartZan As Decimal
        Dim CurrentZan As Decimal

        ''' <summary>
        ''' Resets the fields to empty strings and zero so that the next item or lot starts its
        ''' totals from nothing.
        ''' </summary>
        Sub Initialize()
            DataType = ""
            DataNo = 0
            SoukoCd = ""
            SoukoRm = ""
            HinCd = ""
            HinNm = ""
            HinRm = ""
            KanriNo = ""
            KasiSur = 0
            HenkSur = 0
            UriSur = 0
            SirSur = 0
            NyuSur = 0
            SyuSur = 0
            ZanSur = 0
            StartZan = 0
            CurrentZan = 0
        End Sub

    End Structure

#Region "列インデックス"

    ''' <summary>
    ''' Sheet column indexes, counted from 0 in this order. ListEnd equals 21, the number of columns
    ''' before it. Inserting a member moves every later index.
    ''' </summary>
    Private Enum enmCol
        Ymd
        SakiRm
        DenNo
        LineNo
        DenkuRm
        Syubetu
        KanriNo
        Tanka
        KasiSur
        HenkSur
        UriSur
        SirSur
        NyuSur
        SyuSur
        ZanSur
        JyuNo
        StartYmd
        Bikou
        DataType
        DataNo
        MeiSeq
        ListEnd
    End Enum

#End Region


End Class

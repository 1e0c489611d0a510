' Reads order data through the shared Com01 object and builds header structures that each carry a
' list of body lines. GetOneDenpyo narrows the public search conditions to one data number and
' fills one header. GetDenpyoLst leaves m_Joken as the caller set it and groups the rows into a
' list of headers. Both get SQL from MakeSqlRead, load it into a DataSet with ExecuteAdapter, then
' walk the rows in order, starting a new body each time the key changes and attaching the
' KihonLine or HosyoLine rows that follow it. Both return 0 on success, 15 when ExecuteAdapter
' returns Inv, and -255 otherwise, with PO_ErrMsg holding the reason.
Option Strict On
Option Explicit On

Imports FK01DB.CLS_FKCom
Imports ORDERDB.CLS_JyutyuD1

Partial Public Class CLS_D06_Jyu
    ''' <summary>
    ''' Used to build the routine names inside each method.
    ''' </summary>
    Private Const C_CLASS_NAME As String = "CLS_D06_Jyu"

    '---------------------------------------------------------------------------
    '生成時に受領する引数
    '---------------------------------------------------------------------------
    Private m_Com01 As Com01

    '--------------------------------------------------------------------------------
    '検索条件：アクセス時セット
    '--------------------------------------------------------------------------------
    Public m_Joken As gtypSearch

    '---------------------------------------------------------------------------*
    '生成メソッド
    '---------------------------------------------------------------------------*
    Public Sub New(ByRef PI_Com01 As Com01)

        ' The constructor refuses a missing Com01 because both read methods call ExecuteAdapter on
        ' it without checking it again.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_D06_Jyu初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01

        ' Starts the search conditions from an initialized state, so GetDenpyoLst can run even if
        ' the caller sets nothing.
        m_Joken.Initialize()

    End Sub

    ''' <summary>
    ''' Fills PO_Struct with the header from the first row and, unless PI_GetHdOnly is True, one
    ''' body per JMEI_SEQ. If the rows contain more than one data number, none of them change the
    ''' header, because the loop only tracks JMEI_SEQ.
    ''' </summary>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer, ByRef PO_Struct As gtypJyuHd, ByRef PO_ErrMsg As String, Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        Const C_ROUTIN_NAME As String = C_CLASS_NAME & "/GetOneDenpyo"

        ' -255 stays the result for every path that leaves through Exit Try or the Catch. Only the
        ' end of the Try sets 0, and only the Inv branch sets 15.
        Dim WW_RtnSts As Integer = -255
        Dim WW_Ret As Com01Def.Com01Err

        Dim WW_Sql As String
        Dim WW_DS As DataSet = Nothing
        Try
            PO_ErrMsg = ""

            ' Overwrites any conditions the caller stored in m_Joken. After this call the public
            ' field holds only this one data number, in both the From and To bounds.
            With m_Joken
                .Initialize()

                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo

            End With

            '----------------------------------------------------
            WW_Sql = MakeSqlRead(PI_GetHdOnly)

            WW_DS = New DataSet

            WW_Ret = m_Com01.ExecuteAdapter(WW_Sql, WW_DS, "")

            ' An Inv result returns 15 with an empty PO_ErrMsg, so callers can tell it apart from
            ' a real read failure, which returns -255 with a message.
            If WW_Ret <> 0 Then
                If WW_Ret = Com01Def.Com01Err.Inv Then
                    WW_RtnSts = 15
                Else
                    PO_ErrMsg = "受注データの読み込みに失敗しました。"
                End If
                Exit Try
            End If

            With WW_DS.Tables(0)

                Dim WW_DR As DataRow

                ' If the table is empty, Rows(0) throws and the Catch returns -255 with the
                ' exception text.
                WW_DR = .Rows(0)
                SetToStructHd(WW_DR, PO_Struct)


                If PI_GetHdOnly = False Then
                    Dim WW_StructBD As gtypJyuBd = New gtypJyuBd
                    ' -255 marks that no body has been started yet, so the first row neither saves
                    ' an empty body nor updates Max_JMEI_SEQ.
                    Dim WW_DB_JMEI_SEQ As Integer = -255

                    For R As Integer = 0 To .Rows.Count - 1

                        'DBから1行取り出し
                        WW_DR = .Rows(R)

                        ' Rows must arrive grouped by JMEI_SEQ. A change of sequence first saves
                        ' the finished body, then starts the next one from the current row.
                        If CInt(WW_DR("JMEI_SEQ")) <> WW_DB_JMEI_SEQ Then
                            If WW_DB_JMEI_SEQ <> -255 Then

                                '----------------------------------------------------
                                '2_ 最大明細SEQを取得
                                '----------------------------------------------------
                                If PO_Struct.Max_JMEI_SEQ < WW_StructBD.JMEI_SEQ Then PO_Struct.Max_JMEI_SEQ = WW_StructBD.JMEI_SEQ

                                'ボディの１行を保存
                                PO_Struct.Bd.Add(WW_StructBD)
                            End If

                            WW_DB_JMEI_SEQ = CInt(WW_DR("JMEI_SEQ"))

                            ' The first row of every sequence must be the StdLine row. Otherwise
                            ' the method stops with a system error, and PO_Struct keeps the bodies
                            ' already added.
                            If CInt(WW_DR("GYO_SYU_FL")) <> FKDef.genmGyoSyuFl.StdLine Then

                                '実在するのに基本行レコードが存在しない
                                PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf _
                                          & "行種類フラグが「0：通常行」のレコードがありません。" & vbCrLf _
                                          & "（受注データボディ　受注データNo[" & CInt(WW_DR("JDATA_NO")) & "]　受注明細SEQ[" & CInt(WW_DR("JMEI_SEQ")) & "]）"

                                Exit Try
                            End If

                            SetToStructBd(WW_DR, WW_StructBD)

                        Else

                            ' Further rows with the same sequence fill the KihonLine or HosyoLine
                            ' part of the current body. A second StdLine row or any other flag
                            ' value is rejected.
                            Select Case CInt(WW_DR("GYO_SYU_FL"))

                                Case FKDef.genmGyoSyuFl.KihonLine
                                    SetToStructBd2(WW_DR, WW_StructBD.KihonLine)

                                Case FKDef.genmGyoSyuFl.HosyoLine
                                    SetToStructBd2(WW_DR, WW_StructBD.HosyoLine)

                                Case Else
                                    PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf _
                                                & "行種類フラグが不正なレコードが存在しています。" & vbCrLf _
                                                & "（受注データボディ　受注データNo[" & CInt(WW_DR("JDATA_NO")) & "]　受注明細SEQ[" & CInt(WW_DR("JMEI_SEQ")) & "]）"

                                    Exit Try

                            End Select

                        End If

                    Next

                    '2_ 最大明細SEQを取得
                    If WW_DB_JMEI_SEQ <> -255 Then
                        ' The last body is never saved inside the loop, so it is added here.
                        ' Max_JMEI_SEQ then holds the largest sequence among the added bodies and
                        ' the value the header started with.
                        If PO_Struct.Max_JMEI_SEQ < WW_StructBD.JMEI_SEQ Then PO_Struct.Max_JMEI_SEQ = WW_StructBD.JMEI_SEQ

                        PO_Struct.Bd.Add(WW_StructBD)
                    End If

                End If

            End With

            '(5)戻り値設定
            WW_RtnSts = 0

        Catch ex As Exception

            ' Frame 0 is this method itself, so the message names this class and this method after
            ' the exception text.
            Dim WW_StackTrace As New StackTrace()
            Dim WW_StackFrame As StackFrame = WW_StackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & WW_StackFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
                      & WW_StackFrame.GetMethod.Name
        Finally
            ' Disposal errors are ignored so they cannot replace the return code or the message
            ' already set.
            Try
                If WW_DS IsNot Nothing Then
                    WW_DS.Dispose()

                    WW_DS = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return WW_RtnSts

    End Function

    ''' <summary>
    ''' Clears PO_DataList and fills it with one header per distinct JDATA_NO in row order. The rows
    ''' must be grouped by JDATA_NO and then by JMEI_SEQ. On any failure after the Clear, the list
    ''' keeps the headers added so far.
    ''' </summary>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypJyuHd), ByRef PO_ErrMsg As String, Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        Const C_ROUTIN_NAME As String = C_CLASS_NAME & "/GetDenpyoLst"

        Dim WW_RtnSts As Integer = -255
        Dim WW_Ret As Com01Def.Com01Err

        Dim WW_Sql As String
        Dim WW_DS As DataSet = Nothing
        Try
            PO_ErrMsg = ""

            ' A missing list returns -255 with a message and runs no query.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "受注データを設定するリストがNothingです"
                Exit Try
            Else
                PO_DataList.Clear()
            End If

            '----------------------------------------------------
            WW_Sql = MakeSqlRead(PI_GetHdOnly)

            WW_DS = New DataSet

            WW_Ret = m_Com01.ExecuteAdapter(WW_Sql, WW_DS, "")

            If WW_Ret <> 0 Then
                If WW_Ret = Com01Def.Com01Err.Inv Then
                    WW_RtnSts = 15
                Else
                    PO_ErrMsg = "受注データの読み込みに失敗しました。"
                End If
                Exit Try
            End If

            With WW_DS.Tables(0)

                If PI_GetHdOnly Then
                    Dim WW_StructHD As gtypJyuHd = New gtypJyuHd
                    ' The first header is loaded before the loop, so row 0 matches and nothing is
                    ' added for it.
                    Dim WW_DR As DataRow = .Rows(0)

                    SetToStructHd(WW_DR, WW_StructHD)

                    For R As Integer = 0 To .Rows.Count - 1

                        'DBから1行取り出し
                        WW_DR = .Rows(R)

                        ' For example, with rows 5, 5, 7: row 2 adds header 5 and reloads the
                        ' variable from row 7. The Add after the loop then appends header 7,
                        ' giving two entries.
                        If CInt(WW_DR("JDATA_NO")) <> WW_StructHD.JDATA_NO Then

                            PO_DataList.Add(WW_StructHD)

                            SetToStructHd(WW_DR, WW_StructHD)

                        End If

                    Next

                    PO_DataList.Add(WW_StructHD)


                Else

                    Dim WW_StructHD As gtypJyuHd = New gtypJyuHd
                    Dim WW_StructBD As gtypJyuBd = New gtypJyuBd
                    ' Both keys start at -255, so the first row saves no body and no header.
                    Dim WW_DBJDATA_NO As Integer = -255
                    Dim WW_DBJMEI_SEQ As Integer = -255

                    For R As Integer = 0 To .Rows.Count - 1

                        'DBから1行取り出し
                        Dim WW_DR As DataRow = .Rows(R)

                        ' Comparing both keys means that sequence 1 under a new data number still
                        ' starts a new body.
                        If CInt(WW_DR("JDATA_NO")) <> WW_DBJDATA_NO OrElse
                           CInt(WW_DR("JMEI_SEQ")) <> WW_DBJMEI_SEQ Then

                            If WW_DBJMEI_SEQ <> -255 Then

                                '----------------------------------------------------
                                '2_ 最大明細SEQを取得
                                '----------------------------------------------------
                                If WW_StructHD.Max_JMEI_SEQ < WW_StructBD.JMEI_SEQ Then WW_StructHD.Max_JMEI_SEQ = WW_StructBD.JMEI_SEQ

                                'ボディの１行を保存
                                WW_StructHD.Bd.Add(WW_StructBD)

                            End If

                            ' The finished body is added to the old header before the header is
                            ' switched, so it lands under its own data number.
                            If CInt(WW_DR("JDATA_NO")) <> WW_DBJDATA_NO Then

                                'ヘッダ切替
                                If WW_DBJDATA_NO <> -255 Then
                                    PO_DataList.Add(WW_StructHD)
                                End If

                                'ヘッダの新規生成
                                SetToStructHd(WW_DR, WW_StructHD)

                                WW_DBJDATA_NO = CInt(WW_DR("JDATA_NO"))

                            End If

                            'ボディの新規生成
                            WW_DBJMEI_SEQ = CInt(WW_DR("JMEI_SEQ"))

                            ' Trace for rows (5,1,StdLine), (5,1,KihonLine), (5,2,StdLine),
                            ' (7,1,StdLine). Body 1 gets its KihonLine filled, and row 2 saves
                            ' body 1 under header 5. Row 3 saves body 2, adds header 5, then loads
                            ' header 7. The code after the loop saves header 7's body and then
                            ' header 7 itself.
                            If CInt(WW_DR("GYO_SYU_FL")) <> FKDef.genmGyoSyuFl.StdLine Then

                                '実在するのに基本行レコードが存在しない
                                PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf _
                                          & "行種類フラグが「0：通常行」のレコードがありません。" & vbCrLf _
                                          & "（受注データボディ　受注データNo[" & CInt(WW_DR("JDATA_NO")) & "]　受注明細SEQ[" & CInt(WW_DR("JMEI_SEQ")) & "]）"

                                Exit Try
                            End If

                            SetToStructBd(WW_DR, WW_StructBD)

                        Else

                            Select Case CInt(WW_DR("GYO_SYU_FL"))

                                Case FKDef.genmGyoSyuFl.KihonLine
                                    SetToStructBd2(WW_DR, WW_StructBD.KihonLine)

                                Case FKDef.genmGyoSyuFl.HosyoLine
                                    SetToStructBd2(WW_DR, WW_StructBD.HosyoLine)

                                Case Else
                                    PO_ErrMsg = "システムエラーです。" & vbCrLf & vbCrLf _
                                                & "行種類フラグが不正なレコードが存在しています。" & vbCrLf _
                                                & "（受注データボディ　受注データNo[" & CInt(WW_DR("JDATA_NO")) & "]　受注明細SEQ[" & CInt(WW_DR("JMEI_SEQ")) & "]）"

                                    Exit Try

                            End Select

                        End If

                    Next

                    '2_ 最大明細SEQを取得
                    If WW_DBJMEI_SEQ <> -255 Then
                        If WW_StructHD.Max_JMEI_SEQ < WW_StructBD.JMEI_SEQ Then WW_StructHD.Max_JMEI_SEQ = WW_StructBD.JMEI_SEQ

                        'ボディの１行を保存
                        WW_StructHD.Bd.Add(WW_StructBD)

                    End If

                    'ヘッダ切替
                    If WW_DBJDATA_NO <> -255 Then
                        ' Skipped when no row was read, so an empty table gives an empty list and
                        ' a return of 0.
                        PO_DataList.Add(WW_StructHD)
                    End If

                End If

            End With

            '(5)戻り値設定
            WW_RtnSts = 0

        Catch ex As Exception

            Dim WW_StackTrace As New StackTrace()
            Dim WW_StackFrame As StackFrame = WW_StackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                      & WW_StackFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
                      & WW_StackFrame.GetMethod.Name
        Finally
            Try
                If WW_DS IsNot Nothing Then
                    WW_DS.Dispose()

                    WW_DS = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        ' -255 for a missing list, an error or a bad row flag; 15 for Inv; 0 when every row was
        ' grouped.
        Return WW_RtnSts

    End Function

End Class

' Partial form code that writes batches of single-item records and drives the update screen around
' that write. TanpinWriteList sends each record to MDL_M57_Main.m_clsTanpin for delete, insert or
' update, all inside one transaction that is rolled back on the first failure. The bgWorkerKousin
' handlers run KousinTanpin on a worker thread and pass its integer result back. When the worker
' completes, the form either leaves the screen (result -255) or returns to Init mode, and is
' always re-enabled. MakeSentakuList fills two shared value lists, and SetComboItem copies such a
' list into a combo box.
Option Strict Off
Partial Public Class FRM_M57_001
    Inherits FRM_COM01_001

#Region "列挙型定義"
    ''' <summary>
    ''' Screen modes passed to SubChangeMode; the worker-completed handler uses Init after an update
    ''' that did not return -255.
    ''' </summary>
    Private Enum MyMode
        InitErr
        Init
        Kakutei
        KakuteiChangeed
    End Enum
    Enum enmSht
        Bnr
    End Enum
    ''' <summary>
    ''' Members take implicit values from 0 upward in declaration order (HenkoFlg = 0, Cnter = 35),
    ''' so inserting a member shifts every later value.
    ''' </summary>
    Enum enmCol
        HenkoFlg
        DelBtn
        KanriNo
        StKaznYmd
        SoukoCd
        SoukoRm
        KensaYmdZenkai
        KensaYmdYotei
        ZaikoKin
        SyutokuYmd
        SyutokuKin
        TaiyoNensu
        JokyakuYmd
        UriSumiFl
        MakerNm
        ModelNm
        SerialNo
        ShopNm
        SyozokuJigyouCd
        SyozokuJigyouRm
        CarSyuFl
        CarSyuFlNm
        CarKeiFl
        CarKeiFlNm
        CarLisenceNo
        CarName
        CarColor
        Comment
        SoukoCdNow
        SoukoRmNow
        SoukoCdSeki
        SoukoRmSeki
        TrkYmd
        MntYmd
        Inpman
        Cnter
    End Enum
#End Region
#Region "単品一括登録"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     単品一括登録 </summary>
    ''' <param name="PI_WriteData">(INP)登録する内容</param>
    ''' <param name="PO_ErrMsg">  (OUT)エラーメッセージ</param>
    ''' <returns>
    ''' <para>  0      :正常終了</para>
    ''' <para>  0以外  :エラー発生</para>
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Function TanpinWriteList(ByRef PI_WriteData As List(Of CLS_M57_Tanpin.gtypTanpin),
                                    ByRef PO_ErrMsg As String) As Integer
        Dim wkTans As CLS_M57_Tanpin.gtypTanpin       '単品構造体
        Dim wkRtn As Integer
        Dim wkIdxA As Integer
        Dim wkTrans As Boolean = False
        ' Stays -255 on every failure path and becomes 0 only on success or on empty input, and
        ' the Finally block tests it to decide on rollback.
        Dim FncRtn As Integer = -255
        Try
            PO_ErrMsg = ""

            'データが無い、またはゼロ件の時
            If PI_WriteData Is Nothing Then
                ' Nothing or an empty list returns 0 without opening a transaction.
                FncRtn = 0
                GoTo PROC_EXIT
            End If
            If PI_WriteData.Count = 0 Then
                FncRtn = 0
                GoTo PROC_EXIT
            End If

            '****************
            '*   Tran開始   *
            '****************
            If MDL_M57_Main.m_clsTanpin.m_Com01.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                ' wkTrans is still False here, so the Finally block does not roll back a
                ' transaction that never started.
                GoTo PROC_EXIT
            End If
            wkTrans = True

            'データを登録する(纏め処理する)
            For wkIdxA = 0 To PI_WriteData.Count - 1
                wkTans = PI_WriteData(wkIdxA)

                ' Records whose KousinSiji is not Del, Add or Upd are skipped silently and do not
                ' count as errors.
                Select Case wkTans.KousinSiji
                    '＊＊＊＊＊＊ 削　除 ＊＊＊＊＊＊
                    Case MstDef.defKousin.Del
                        wkRtn = MDL_M57_Main.m_clsTanpin.FncDelete(wkTans.HIN_CD,
                                                                    wkTans.KANRI_NO,
                                                                    False,
                                                                    PO_ErrMsg)
                        If wkRtn <> 0 Then
                            ' The callee fills PO_ErrMsg. Leaving with FncRtn = -255 rolls back
                            ' every record already written in this batch, so the batch is
                            ' all-or-nothing.
                            GoTo PROC_EXIT
                        End If

                        '＊＊＊＊＊＊ 登　録 ＊＊＊＊＊＊
                    Case MstDef.defKousin.Add
                        wkRtn = MDL_M57_Main.m_clsTanpin.FncInsert(wkTans,
                                                                    False,
                                                                    PO_ErrMsg)
                        If wkRtn <> 0 Then
                            GoTo PROC_EXIT
                        End If

                        '＊＊＊＊＊＊ 更　新 ＊＊＊＊＊＊
                    Case MstDef.defKousin.Upd
                        wkRtn = MDL_M57_Main.m_clsTanpin.FncUpdate(wkTans,
                                                                    False,
                                                                    PO_ErrMsg)
                        If wkRtn <> 0 Then
                            GoTo PROC_EXIT
                        End If
                End Select
            Next

            '****************
            '*   Tran終了   *
            '****************
            If MDL_M57_Main.m_clsTanpin.m_Com01.Commit() <> 0 Then
                PO_ErrMsg = "コミットに失敗しました。"
                GoTo PROC_EXIT
            End If
            ' If Commit fails, wkTrans stays True and FncRtn stays -255, so the Finally block
            ' still rolls back.
            wkTrans = False

            FncRtn = 0

' The GoTo jumps stay inside the Try, so the Finally block still runs on each early exit.
PROC_EXIT:
        Catch ex As Exception
            ' Frame 0 is the current method, so the message ends with this class and method name.
            ' FncRtn stays -255, so an open transaction is rolled back.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString() & vbCrLf &
                        st.GetMethod.Name
        Finally
            'エラーの場合、トラン中ならロールバック
            If FncRtn <> 0 And wkTrans = True Then
                MDL_M57_Main.m_clsTanpin.m_Com01.RollBack()
                wkTrans = False
            End If
        End Try

        Return FncRtn
    End Function
#End Region

#Region "更新処理を別スレッドで処理するための記述"
    Private Sub bgWorkerKousin_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        Dim wkErrMsg As String = ""

        Try
            ' Preset so that an exception thrown by KousinTanpin leaves -255 as the result seen by
            ' RunWorkerCompleted.
            e.Result = -255
            Dim wkRtn As Integer = -255

            wkRtn = KousinTanpin()

            e.Result = wkRtn

PROC_EXIT:
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wkErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString() & vbCrLf &
                        st.GetMethod.Name
        Finally
            If wkErrMsg <> "" Then
                MessageBox.Show(wkErrMsg, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    Private Sub bgWorkerKousin_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged

    End Sub

    Private Sub bgWorkerKousin_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted
        Dim wkErrMsg As String = ""
        Try
            ' Only exactly -255 is handled as an error. Any other value, including other nonzero
            ' codes, takes the Init branch.
            If CInt(e.Result) = -255 Then
                'エラーが発生している場合

                FK01_FncToTopGamenEx(Handle, wkErrMsg)

            Else
                SubChangeMode(MyMode.Init)


            End If

PROC_EXIT:
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wkErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString() & vbCrLf &
                        st.GetMethod.Name
        Finally
            ' Runs on both success and error, undoing the disabled form, cursor and progress
            ' display shown while the worker ran.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If wkErrMsg <> "" Then
                MessageBox.Show(wkErrMsg, "単品登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
#End Region

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ドロップダウンリストを作成します。</summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub MakeSentakuList()
        Dim wkItem As MstDef.gtypValList

        ' Clearing first means repeated calls rebuild the list instead of appending duplicates.
        ' Entry "0" is the " - " placeholder.
        With MDL_M57_Main.m_listCarSyuFl
            .Clear()
            ' wkItem is used without New and its fields are assigned directly, so gtypValList is a
            ' structure. Each Add stores a copy, which lets the same variable be reused for the
            ' next entry.
            wkItem.value = CStr(0)
            wkItem.nm = " - "
            .Add(wkItem)
            wkItem.value = CStr(1)
            wkItem.nm = "乗用車"
            .Add(wkItem)
            wkItem.value = CStr(2)
            wkItem.nm = "ﾏｲｸﾛﾊﾞｽ"
            .Add(wkItem)
            wkItem.value = CStr(3)
            wkItem.nm = "トラック"
            .Add(wkItem)
            wkItem.value = CStr(4)
            wkItem.nm = "特殊用途車"
            .Add(wkItem)
            wkItem.value = CStr(5)
            wkItem.nm = "二輪車"
            .Add(wkItem)
        End With

        ' Same pattern as the list above: values "0" to "2", with "0" as the placeholder.
        With MDL_M57_Main.m_listCarKeiFl
            .Clear()
            wkItem.value = CStr(0)
            wkItem.nm = " - "
            .Add(wkItem)
            wkItem.value = CStr(1)
            wkItem.nm = "普通車"
            .Add(wkItem)
            wkItem.value = CStr(2)
            wkItem.nm = "軽自動車"
            .Add(wkItem)
        End With

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ドロップダウンリストの内容を設定します。</summary>
    ''' <param name="PI_List">(INP)リスト</param>
    ''' <param name="PO_Cbo"> (I/O)コンボボックス</param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub SetComboItem(ByRef PI_List As List(Of MstDef.gtypValList),
                             ByRef PO_Cbo As Ctl_GcColorCombo)
        ' Clearing first makes the combo hold exactly the list's entries, in list order, so combo
        ' index i matches PI_List(i).
        PO_Cbo.Items.Clear()
        For wkIdx As Integer = 0 To PI_List.Count - 1
            ' Only nm is displayed.
            PO_Cbo.Items.Add(New GrapeCity.Win.Editors.ListItem(New GrapeCity.Win.Editors.SubItem(PI_List(wkIdx).nm, "", ContentAlignment.MiddleLeft, False, True)))
            ' Count - 1 is the item just added. Its Tag keeps the string value (e.g. "2" for the
            ' second real choice) so the selection can be mapped back to its code.
            PO_Cbo.Items.Item(PO_Cbo.Items.Count - 1).Tag = PI_List(wkIdx).value
        Next
    End Sub

End Class

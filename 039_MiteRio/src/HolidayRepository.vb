' Reads and replaces the M25_HOLIDAY rows for one company code, gstrKaiCd, over an inclusive
' OFF_YMD range, using the shared gcnnMain connection. FncRead_M25_HOLIDAY fills the caller's list
' with the dates it finds. FncWrite_M25_HOLIDAY runs one transaction that deletes the range and
' then inserts each entry of the given list. Both functions return 0 on success and -255 on
' failure, with the reason in PO_ErrMsg. SqlStr escapes every string value that is spliced into
' the SQL text.
Option Strict On
Option Explicit On
Imports FarPoint.Win.Spread               'スプレッドシート用インポート文
Module HolidayRepository
    'SQL文字列リテラル用に単一引用符をエスケープする
    Private Function SqlStr(ByVal PI_Value As String) As String
        ' Doubling each quote keeps the value inside its literal: O'Neil becomes O''Neil.
        Return Replace(PI_Value, "'", "''")
    End Function

    '休日データの読込
    Public Function FncRead_M25_HOLIDAY(ByVal PI_FromYmd As String,
                    ByVal PI_ToYmd As String,
                                  ByRef PO_Holiday As List(Of String),
                                  ByRef PO_ErrMsg As String) As Integer

        Dim sb As New System.Text.StringBuilder
        Dim tmpDs As DataSet

        ' Starts at -255 so that every Exit Function before the final assignment reports failure.
        FncRead_M25_HOLIDAY = -255

        Try
            PO_ErrMsg = ""
            sb.Length = 0
            sb.AppendLine("SELECT OFF_YMD FROM M25_HOLIDAY WHERE ")
            ' Both bounds are compared as text, so this works as a date range only when all values
            ' share one zero-padded format.
            sb.AppendLine(" OFF_YMD >= '" & SqlStr(PI_FromYmd) & "' AND ")
            sb.AppendLine(" OFF_YMD <= '" & SqlStr(PI_ToYmd) & "' AND ")
            sb.AppendLine(" KAISYA_CD = '" & SqlStr(gstrKaiCd) & "'")

            tmpDs = New DataSet
            If gcnnMain.ExecuteAdapter(sb.ToString, tmpDs, "") < 0 Then
                PO_ErrMsg = "休止日カレンダーの読み込みに失敗しました"
                Exit Function
            End If

            '取得した値をByRefの変数に渡す
            PO_Holiday.Clear()
            ' The list was cleared only after the query succeeded, so a failed query leaves the
            ' caller's list as it was.
            For i As Integer = 0 To tmpDs.Tables(0).Rows.Count - 1
                ' The query has no ORDER BY, so the dates arrive in whatever order the database
                ' returns them.
                PO_Holiday.Add(CStr(tmpDs.Tables(0).Rows(i).Item("OFF_YMD")))
            Next

            FncRead_M25_HOLIDAY = 0

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method, so the message names this method,
            ' not where the exception was thrown.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
    End Function

    '休日データの更新 (引数PI_WriteDataがNothingなら処理なしで正常終了)
    Public Function FncWrite_M25_HOLIDAY(ByVal PI_FromYmd As String, ByVal PI_ToYmd As String, ByRef PI_WriteData As List(Of String), ByRef PO_ErrMsg As String) As Integer

        Dim sb As New System.Text.StringBuilder
        Dim blnTrnStart As Boolean

        FncWrite_M25_HOLIDAY = -255

        Try
            PO_ErrMsg = ""

            'データなしは正常終了
            If PI_WriteData Is Nothing Then
                ' Nothing means leave the table untouched, while an empty list still runs the
                ' delete and so clears the whole range.
                FncWrite_M25_HOLIDAY = 0
                Exit Function
            End If

            If gcnnMain.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            ' Set right after the transaction opens so that Finally knows a rollback is due.
            blnTrnStart = True

            '削除SQL文生成
            sb.Length = 0
            ' The whole range is deleted first, so dates missing from PI_WriteData disappear;
            ' entries outside the range are still inserted, and a duplicate entry is inserted
            ' twice.
            sb.AppendLine("DELETE FROM M25_HOLIDAY WHERE ")
            sb.AppendLine(" OFF_YMD >= '" & SqlStr(PI_FromYmd) & "' AND ")
            sb.AppendLine(" OFF_YMD <= '" & SqlStr(PI_ToYmd) & "' AND ")
            sb.AppendLine(" KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")

            If gcnnMain.RunSql(sb.ToString, 0) < 0 Then
                PO_ErrMsg = "期間内データの削除に失敗しました"
                Exit Function
            End If

            '追加SQL文生成
            For i As Integer = 0 To PI_WriteData.Count - 1

                sb.Length = 0
                sb.AppendLine("INSERT INTO M25_HOLIDAY ")
                sb.AppendLine(" (KAISYA_CD, OFF_YMD, TRK_YMD, MNT_YMD, INPMAN) ")
                sb.AppendLine(" VALUES ")
                ' GetSvrTime(False) is called separately for TRK_YMD and MNT_YMD on every row.
                sb.AppendLine(" ('" & SqlStr(gstrKaiCd) & "', '" & SqlStr(PI_WriteData(i)) & "', '" & gcnnMain.GetSvrTime(False) & "','" & gcnnMain.GetSvrTime(False) & "','" & SqlStr(gstrInpMan) & "') ")

                If gcnnMain.RunSql(sb.ToString, 0) < 0 Then
                    PO_ErrMsg = "休止日データの追加に失敗しました"
                    Exit Function
                End If
            Next

            If gcnnMain.Commit() <> 0 Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Function
            End If
            ' Cleared after a successful commit so that Finally does not roll back.
            blnTrnStart = False
            FncWrite_M25_HOLIDAY = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' An early exit or exception leaves the result at -255 with the flag True, so the
            ' delete and any inserts already run are undone together.
            If FncWrite_M25_HOLIDAY <> 0 And blnTrnStart = True Then
                gcnnMain.RollBack()
                blnTrnStart = False
            End If
        End Try
    End Function

End Module

Partial Public Class DeliveryPrintForm
    Inherits CommonBaseForm

#Region "宣言"
    ''' <summary>
    ''' プログラムテーブル(C12_PROGRAM)の情報
    ''' </summary>
    Private Structure typPgTableInfo
        Dim PG_ID As String     'プログラムID
        Dim PG_NM As String     'プログラム名称（WRアップロード時は帳票名）
    End Structure

    ''' <summary>自プログラムの情報</summary>
    Private m_PgTableInfo As typPgTableInfo
#End Region

#Region "プログラム情報"
    ''' <summary>
    ''' プログラムテーブル(C12_PROGRAM)から自プログラムの行を読む
    ''' </summary>
    ''' <param name="PI_PgId">プログラムID</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常、0以外:未登録または読込エラー</returns>
    Private Function GetC12Program(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer

        Dim dsPg As New DataSet
        Dim intRet As Integer

        ' Starts at -255 so that every Exit Try or exception returns nonzero. Only reaching the
        ' end of the Try sets 0.
        GetC12Program = -255

        Try
            PO_ErrMsg = ""

            intRet = gcnnMain.ExecuteAdapter("SELECT PG_ID, PG_NM FROM C12_PROGRAM WHERE PG_ID = @PG_ID", dsPg, "C12_PROGRAM",
                                             New System.Data.SqlClient.SqlParameter("@PG_ID", PI_PgId))
            ' Ok falls through to read the row. Inv is reported as not registered, and any other
            ' code is reported as a read failure.
            Select Case intRet
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "プログラムが登録されていません（プログラムID= " & PI_PgId & "）"
                    Exit Try
                Case Else
                    PO_ErrMsg = "プログラム情報の読み込みに失敗しました（プログラムID= " & PI_PgId & "）"
                    Exit Try
            End Select

            ' Only row 0 is read, and both fields are trimmed. If the table has no rows, the
            ' exception is caught and the result stays -255.
            With dsPg.Tables("C12_PROGRAM").Rows(0)
                m_PgTableInfo.PG_ID = .Item("PG_ID").ToString.Trim
                m_PgTableInfo.PG_NM = .Item("PG_NM").ToString.Trim
            End With

            GetC12Program = 0

        Catch ex As Exception
            Dim objST As New StackTrace()
            ' Frame 0 is this method, so the message names the class and method where the error
            ' was caught.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objST.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & objST.GetFrame(0).GetMethod.Name
        Finally
            ' Runs on every path, including Exit Try and exceptions.
            dsPg.Dispose()
        End Try

    End Function
#End Region

End Class

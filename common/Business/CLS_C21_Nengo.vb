'------------------------------------------------------------------------------------------------------------
' CLS_C21_Nengo : 年号（C21_NENGO）の読込。西暦から和暦への変換は Com10_SeirekiToNengo
'------------------------------------------------------------------------------------------------------------
Public Class CLS_C21_Nengo
    Private Const C_CLASS_NAME As String = "CLS_C21_Nengo"

    Private m_Com01 As Com01

#Region "構造体"
    Public Structure gtypNengo
        Dim NENGO_NM As String      '年号名
        Dim KAISI_YMD As String     '開始日 (yyyyMMdd)
    End Structure
#End Region

#Region "生成"
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            ' Throwing here means no instance can exist without a Com01 to run queries on.
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub
#End Region

#Region "読込"
    ''' <summary>
    ''' 年号を開始日の順に読む
    ''' </summary>
    ''' <returns>0:正常 -255:エラー</returns>
    Public Function GetNengoLst(ByRef PO_NengoLst As List(Of gtypNengo), ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing

        PO_ErrMsg = ""
        ' The list is ByRef, so a caller passing Nothing receives a new list.
        If PO_NengoLst Is Nothing Then PO_NengoLst = New List(Of gtypNengo)
        ' The list is cleared before the read, so on failure the caller gets an empty list and
        ' -255.
        PO_NengoLst.Clear()
        ' KAISI_YMD is a yyyyMMdd string, so string order equals date order.
        If BizSql_Select(m_Com01, "SELECT NENGO_NM, KAISI_YMD FROM C21_NENGO ORDER BY KAISI_YMD", ds) <> Com01Def.Com01Err.Ok Then
            PO_ErrMsg = "年号の読み込みに失敗しました。"
            Return -255
        End If
        For Each dr As DataRow In ds.Tables(0).Rows
            ' Both values are trimmed, so the names and dates carry no padding.
            PO_NengoLst.Add(New gtypNengo With {.NENGO_NM = CStr(dr("NENGO_NM")).Trim, .KAISI_YMD = CStr(dr("KAISI_YMD")).Trim})
        Next
        Return 0
    End Function
#End Region

End Class

' 処理結果（戻り値）
Module TMP_RTN_F32
    Public Const RTN_OK As Integer = 0
    Public Const RTN_NG As Integer = -1
    Public Const RTN_CANCEL As Integer = 100
End Module

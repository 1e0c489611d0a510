'------------------------------------------------------------------------------------------------------------
' FKCom : 共通の戻り値・伝区コード定数
'------------------------------------------------------------------------------------------------------------
Public Module FKCom

#Region "戻り値"
    ''' <summary>正常</summary>
    Public Const Cst_Normal As Integer = 0
    ''' <summary>他の処理でロック中</summary>
    Public Const Cst_LockErr As Integer = Com01Err.LockErr
    ''' <summary>異常終了</summary>
    Public Const Cst_FatalErr As Integer = -255
#End Region

#Region "伝区コード"
    ''' <summary>伝区 490 (出荷しない明細)</summary>
    Public Const cDKCD490 As String = "490"
    ''' <summary>伝区 961</summary>
    Public Const cDKCD961 As String = "961"
    ''' <summary>伝区 971</summary>
    Public Const cDKCD971 As String = "971"
#End Region

End Module

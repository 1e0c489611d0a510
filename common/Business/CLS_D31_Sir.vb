'------------------------------------------------------------------------------------------------------------
' CLS_D31_Sir : 仕入伝票（D31_SIR_HD / D32_SIR_BD）
'------------------------------------------------------------------------------------------------------------
Public Class CLS_D31_Sir
    Private Const C_CLASS_NAME As String = "CLS_D31_Sir"

    Private m_Com01 As Com01

#Region "生成"
    ''' <summary>
    ''' Throws an exception naming the class when PI_Com01 is Nothing; otherwise keeps that
    ''' reference in m_Com01.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub
#End Region

End Class

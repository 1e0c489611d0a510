'------------------------------------------------------------------------------------------------------------
' CLS_D41_Nsk : 入出庫伝票（D41_NYUSYU_HD / D42_NYUSYU_BD）
'------------------------------------------------------------------------------------------------------------
Public Class CLS_D41_Nsk
    Private Const C_CLASS_NAME As String = "CLS_D41_Nsk"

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

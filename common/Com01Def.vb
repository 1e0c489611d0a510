'------------------------------------------------------------------------------------------------------------
' Com01Def : データベース接続(Com01)の定義
'------------------------------------------------------------------------------------------------------------
Public Module Com01Def

#Region "変数"
    ''' <summary>SQL の実行タイムアウト(秒)。一括処理では呼び出し側が延ばす。</summary>
    Public C_sqlTimeout As Integer = 30
#End Region

#Region "列挙"
    ''' <summary>Com01 の処理結果</summary>
    Public Enum Com01Err As Integer
        ''' <summary>
        ''' Ok, Success, Normal, Nml and None all have the value 0, so a result compares equal to
        ''' any of them when the call succeeded.
        ''' </summary>
        Ok = 0              '正常
        Success = 0
        Normal = 0
        Nml = 0
        None = 0
        ''' <summary>
        ''' Inv is the only positive code; SqlErr, LockErr and PrKeyErr are negative, so a sign test
        ''' tells "no data" apart from an error.
        ''' </summary>
        Inv = 15            '該当データなし
        SqlErr = -1         'SQLエラー
        LockErr = -100      'ロック待ちタイムアウト・デッドロック
        PrKeyErr = -200     '主キー重複
    End Enum

    ''' <summary>接続先データベースサーバー</summary>
    Public Enum genmDBServerFl As Integer
        ''' <summary>
        ''' The names follow the comments beside them.
        ''' </summary>
        Lan = 0             '社内LAN
        Cloud = 1           'クラウド
        Self = 2            'クラウド(セルフ)
    End Enum
#End Region

End Module

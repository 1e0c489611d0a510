'------------------------------------------------------------------------------------------------------------
' MDL_FK30_WebReport : Webレポート（電子帳簿）連携
'
'   Webレポートのサービス（外部サーバー）はここでは使えない。
'   Webレポートの契約が無いものとして、接続・取得・登録はいずれもエラー（契約なし）を返す。
'   呼び出し側は gunyWEB_REPORT_OPTION = Ari のときだけここを呼ぶ。
'------------------------------------------------------------------------------------------------------------
Public Module MDL_FK30_WebReport

#Region "定数・変数"
    ''' <summary>契約なしのメッセージ</summary>
    Private Const C_MSG_NO_KEIYAKU As String = "Webレポートの契約がありません。"
    ''' <summary>該当なし（ユーザー未登録）</summary>
    Private Const C_RTN_NOT_FOUND As Integer = 15

    ''' <summary>Webレポートデータベース接続</summary>
    Public gcnnWReport As New Com01
#End Region

#Region "構造体"
    ''' <summary>アップロードデータ</summary>
    Public Structure gtypWRUploadData
        Dim TKbn As String
        Dim DataNo As String
        Dim DenNo As String
        Dim DenYmd As String
        Dim TorihikiskCd As String
        Dim TorihikiskNm1 As String
        Dim TorihikiskNm2 As String
        Dim FilePath As String
        Dim PgId As String
        Dim PgNm As String
        Dim GokeiKin As Decimal
        Dim Inpman As String

        Public Sub initialize()
            TKbn = "" : DataNo = "" : DenNo = "" : DenYmd = "" : TorihikiskCd = "" : TorihikiskNm1 = ""
            TorihikiskNm2 = "" : FilePath = "" : PgId = "" : PgNm = "" : GokeiKin = 0 : Inpman = ""
        End Sub
    End Structure
#End Region

#Region "接続・取得"
    ''' <summary>Webレポートデータベースに接続する</summary>
    ''' <returns>0:正常、負:エラー（契約なし）</returns>
    Public Function ConnectToWebReportDB(ByRef PO_ErrMsg As String) As Integer
        ' Every call gives -1 and the no-contract message, and the other connect, get and register
        ' functions return this result.
        PO_ErrMsg = C_MSG_NO_KEIYAKU
        Return -1
    End Function

    ''' <summary>契約者情報を取得する</summary>
    Public Function GetWRKeiyakuInfo(ByRef PO_ErrMsg As String) As Integer
        Return ConnectToWebReportDB(PO_ErrMsg)
    End Function

    ''' <summary>アップロード先（ストレージ）情報を取得する</summary>
    Public Function GetWRAzureInfo(ByRef PO_ErrMsg As String) As Integer
        Return ConnectToWebReportDB(PO_ErrMsg)
    End Function

    ''' <summary>Webレポートのユーザーを確認する</summary>
    ''' <returns>0:登録あり、15:該当なし、負:エラー</returns>
    Public Function GetWRUser(ByVal PI_UserNm As String, ByRef PO_ErrMsg As String) As Integer
        ' The user check returns 15 (not found) rather than a negative error, while still setting
        ' the no-contract message.
        PO_ErrMsg = C_MSG_NO_KEIYAKU
        Return C_RTN_NOT_FOUND
    End Function

    ''' <summary>得意先コードからWebレポートのユーザー名を取得する</summary>
    Public Function GetWRNmFromFKToksk(ByVal PI_TokskCd As String, ByRef PO_UserNm As String, ByRef PO_ErrMsg As String) As Integer
        ' The user name is cleared first, so the caller never gets a stale value back with the
        ' error.
        PO_UserNm = ""
        Return ConnectToWebReportDB(PO_ErrMsg)
    End Function
#End Region

#Region "登録"
    ''' <summary>帳簿レコードを確認・登録する</summary>
    Public Function ChoboRecordCheck(ByVal PI_TKbn As String, ByVal PI_UserNm As String, ByVal PI_PgId As String, ByVal PI_DataNo As String,
                                     ByVal PI_PgNm As String, ByVal PI_InpMan As String, ByRef PO_ErrMsg As String, ByVal PI_Mode As Integer) As Integer
        ' Registering a ledger record gives the same no-contract error as the connect call.
        Return ConnectToWebReportDB(PO_ErrMsg)
    End Function

    ''' <summary>ファイルをアップロードして登録する</summary>
    Public Function WRUploadProcess(ByRef PI_Data As gtypWRUploadData, ByVal PI_Kbn As Integer, ByVal PI_UserNm As String,
                                    ByRef PO_ErrMsg As String, ByVal PI_Mode As Integer) As Integer
        ' Uploading gives the same no-contract error, and PI_Data is returned unchanged.
        Return ConnectToWebReportDB(PO_ErrMsg)
    End Function
#End Region

End Module

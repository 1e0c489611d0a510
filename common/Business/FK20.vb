'------------------------------------------------------------------------------------------------------------
' FK20 : 得意先（請求先）の債権（売掛残）
'   売掛残 = 計上済の掛売上伝票の合計金額 − その伝票への入金消込額（基準日まで）
'------------------------------------------------------------------------------------------------------------
Public Module FK20

    ''' <summary>
    ''' Holds the lookup conditions for one billing customer together with the balances
    ''' CalcTokskSaiken fills in; FRM_FK20_URI reads the results and the credit-limit amounts for
    ''' display.
    ''' </summary>
    Public Structure typFK20Saiken
        '   条件
        Dim SeqskCd As String               '請求先コード
        Dim SeqskRm As String               '請求先略称
        Dim SousaiSirskCd As String         '相殺仕入先
        Dim JogaiUriDataNo As Integer       '除外する売上データNo（入力中の伝票）
        Dim JogaiNykDataNo As Integer       '除外する入金データNo
        Dim TAX_HSU_FL As FKDef.genmTaxHsuFl
        Dim YSN_T_DAY As Integer            '与信（通常）日数
        Dim YSN_T_GAK As Decimal            '与信（通常）金額
        Dim YSN_R_DAY As Integer            '与信（レンタル）日数
        Dim YSN_R_GAK As Decimal            '与信（レンタル）金額
        '   結果
        Dim UrikkZan_Other As Decimal       '売掛残（除外伝票以外）
        Dim UrikkZan As Decimal             '売掛残
        Dim MiotiUkete As Decimal           '未落受手
        Dim UrikkSaiken As Decimal          '売掛債権
        Dim KaikkSaimu As Decimal           '買掛債務
        Dim JunUrikkSaiken As Decimal       '純売掛債権

        ''' <summary>
        ''' Resets conditions and results alike, with tax rounding defaulting to Down.
        ''' </summary>
        Sub Initialize_Joken()
            SeqskCd = "" : SeqskRm = "" : SousaiSirskCd = "" : JogaiUriDataNo = 0 : JogaiNykDataNo = 0
            TAX_HSU_FL = FKDef.genmTaxHsuFl.Down : YSN_T_DAY = 0 : YSN_T_GAK = 0 : YSN_R_DAY = 0 : YSN_R_GAK = 0
            UrikkZan_Other = 0 : UrikkZan = 0 : MiotiUkete = 0 : UrikkSaiken = 0 : KaikkSaimu = 0 : JunUrikkSaiken = 0
        End Sub

        ''' <summary>
        ''' MemberwiseClone copies every field, and these are only strings, numbers and an enum, so
        ''' the copy can be changed without touching the original.
        ''' </summary>
        Function Clone() As typFK20Saiken
            Return DirectCast(Me.MemberwiseClone, typFK20Saiken)
        End Function
    End Structure

    ''' <summary>
    ''' 請求先の基準日までの売掛残（除外伝票・除外入金を除く）を UrikkZan_Other・UrikkZan に、売掛債権・純売掛債権も求める。
    ''' 受取手形・買掛のデータはこの仕組みには無いので未落受手・買掛債務は0
    ''' </summary>
    ''' <returns>0:正常 -255:エラー</returns>
    Public Function CalcTokskSaiken(ByVal PI_KjnYmd As String, ByRef PIO_Saiken As typFK20Saiken, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        PO_ErrMsg = ""
        Try
            ' The derived table sums write-offs per slip first, so a slip with several write-off
            ' rows still joins one row and its TOTAL_KIN is counted once. Write-offs from the
            ' excluded deposit are ignored, which leaves that deposit's amount in the balance.
            ' Only slips with KEIJO_FL 1 and GENKAKE_FL 0, dated on or before the base date
            ' (slashes stripped), count. Example: slips of 100000 and 50000 with 30000 applied to
            ' the first give ZAN 120000.
            Select Case BizSql_Select(FK01.gcnnMain,
                "SELECT ISNULL(SUM(D11.TOTAL_KIN), 0) - ISNULL(SUM(K.KESI_KIN), 0) AS ZAN FROM D11_URI_HD AS D11 " &
                "LEFT JOIN (SELECT KAISYA_CD, DATA_NO, SUM(KESI_KIN) AS KESI_KIN FROM D16_URI_KESI WHERE NYUKN_DATA_NO <> @p3 " &
                "GROUP BY KAISYA_CD, DATA_NO) AS K ON K.KAISYA_CD = D11.KAISYA_CD AND K.DATA_NO = D11.DATA_NO " &
                "WHERE D11.KAISYA_CD = @p0 AND D11.SEQSK_CD = @p1 AND D11.DEN_YMD <= @p2 AND D11.DATA_NO <> @p4 " &
                "AND D11.KEIJO_FL = 1 AND D11.GENKAKE_FL = 0", ds,
                FK01.gstrKaiCd, If(PIO_Saiken.SeqskCd, "").Trim, Replace(If(PI_KjnYmd, ""), "/", ""), PIO_Saiken.JogaiNykDataNo, PIO_Saiken.JogaiUriDataNo)
                ' Inv is treated like Ok and falls through to read the result row.
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                Case Else
                    PO_ErrMsg = "売上データの読み込みに失敗しました。" & vbCrLf & FK01.gcnnMain.ErrMsg
                    Return -255
            End Select
            With PIO_Saiken
                ' The outer ISNULLs make ZAN 0 when no slip qualifies.
                .UrikkZan_Other = CDec(ds.Tables(0).Rows(0)("ZAN"))
                .UrikkZan = .UrikkZan_Other
                .MiotiUkete = 0
                .KaikkSaimu = 0
                ' With both other parts set to 0, UrikkSaiken and JunUrikkSaiken come out equal to
                ' the balance.
                .UrikkSaiken = .UrikkZan + .MiotiUkete
                .JunUrikkSaiken = .UrikkSaiken - .KaikkSaimu
            End With
            Return 0
        Finally
            ' Runs on both return paths, including the error return.
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

End Module

''' <summary>得意先債権情報（FK20 の結果の内訳）を表示する画面</summary>
Public Class FRM_FK20_URI
    Inherits Form

    Public Sub New(ByVal PI_Saiken As FK20.typFK20Saiken)
        Me.Text = "得意先債権情報　" & PI_Saiken.SeqskRm
        Me.Size = New Drawing.Size(360, 260)
        Me.StartPosition = FormStartPosition.CenterParent
        Dim lst As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}
        lst.Columns.Add("項目", 160)
        lst.Columns.Add("金額", 150, HorizontalAlignment.Right)
        With PI_Saiken
            ' The seven amounts appear in this fixed order, formatted with thousands separators
            ' and no decimals.
            For Each itm As KeyValuePair(Of String, Decimal) In New Dictionary(Of String, Decimal) From {
                {"売掛残", .UrikkZan}, {"未落受手", .MiotiUkete}, {"売掛債権", .UrikkSaiken}, {"買掛債務", .KaikkSaimu},
                {"純売掛債権", .JunUrikkSaiken}, {"与信限度額（通常）", .YSN_T_GAK}, {"与信限度額（レンタル）", .YSN_R_GAK}}
                lst.Items.Add(New ListViewItem(New String() {itm.Key, itm.Value.ToString("#,##0")}))
            Next
        End With
        Dim btnClose As New Button With {.Text = "閉じる", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.Cancel}
        ' The list is added before the button, so the bottom-docked button is laid out first and
        ' the Fill list takes the remaining space.
        Me.Controls.Add(lst)
        Me.Controls.Add(btnClose)
        ' Esc closes the form through the button's Cancel result.
        Me.CancelButton = btnClose
    End Sub
End Class

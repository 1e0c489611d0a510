' This code does two things. It puts readable labels onto grouped-total rows of the sales report,
' and it saves a user's report conditions to the C15_UNYO settings table. The two label helpers
' find which of sort keys 1 to 3 in MDL_LU01_Main.m_Joken is the vehicle-type key or the
' light-vehicle key. They then walk the output DataTable and turn each KEY*_CD code into text in
' the matching KEY*_NM column. SaveUserJoken turns a condition name into a number, locks the
' company's LU01 settings rows, and flattens the condition into parallel key, label and value
' lists. It then writes each entry with an UPDATE, falling back to an INSERT. Every function
' returns -255 until it reaches its last step, and it reports failures through PO_ErrMsg.
Imports System.Text

Partial Module MDL_LU01_001

#Region "集計値へ車種名セット"
    ''' <summary>
    ''' 集計値用車種名称セット
    ''' </summary>
    ''' <param name="PO_dt">出力データテーブル</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常 以外=異常</returns>
    Private Function SetGokei_CarSyuNm(ByRef PO_dt As DataTable, _
          ByRef PO_ErrMsg As String) As Integer

        ' The result starts at -255 so an exception leaves a failure code; only reaching the end
        ' of the Try sets it to 0.
        SetGokei_CarSyuNm = -255

        Try
            Dim strKeyCodeNM As String = ""
            Dim strKeyNmNM As String = ""

            ' Only keys 1 to 3 are checked, and the first one equal to "車種" wins. If none match,
            ' both column names stay empty, no row is touched, and the function still returns 0.
            If MDL_LU01_Main.m_Joken.Key(1) = "車種" Then
                strKeyCodeNM = "KEY1_CD"
                strKeyNmNM = "KEY1_NM"
            ElseIf MDL_LU01_Main.m_Joken.Key(2) = "車種" Then
                strKeyCodeNM = "KEY2_CD"
                strKeyNmNM = "KEY2_NM"
            ElseIf MDL_LU01_Main.m_Joken.Key(3) = "車種" Then
                strKeyCodeNM = "KEY3_CD"
                strKeyNmNM = "KEY3_NM"
            Else
            End If

            ' An empty column name means vehicle type is not a sort key for this run, so the table
            ' is left as it is.
            If strKeyCodeNM <> "" Then
                With PO_dt

                    For ct As Integer = 0 To .Rows.Count - 1
                        Dim dr As DataRow = .Rows(ct)

                        ' A DBNull code is replaced by an empty string in both the code and name
                        ' columns, so later reads of the row see "" instead of DBNull.
                        If dr.IsNull(strKeyCodeNM) = True Then
                            dr(strKeyCodeNM) = ""
                            dr(strKeyNmNM) = ""

                        Else
                            ' A blank or whitespace-only code gets an empty name, but the code
                            ' cell itself keeps its original spaces.
                            If CStr(dr(strKeyCodeNM)).Trim = "" Then
                                dr(strKeyNmNM) = ""
                            Else
                                ' The stored code is converted to the genmCarSyuFl enum. A value
                                ' that cannot be converted throws, which the Catch below turns
                                ' into an error message. A number that matches no listed member
                                ' falls to Case Else and gets an empty name.
                                Select Case CType(dr(strKeyCodeNM), FKDef.genmCarSyuFl)
                                    Case FKDef.genmCarSyuFl.Normal
                                        dr(strKeyNmNM) = "乗用車"
                                    Case FKDef.genmCarSyuFl.Bus
                                        dr(strKeyNmNM) = "マイクロバス"
                                    Case FKDef.genmCarSyuFl.Truck
                                        dr(strKeyNmNM) = "トラック"
                                    Case FKDef.genmCarSyuFl.SpecialCar
                                        dr(strKeyNmNM) = "特殊用途車"
                                    Case FKDef.genmCarSyuFl.Bike
                                        dr(strKeyNmNM) = "二輪車"
                                    Case Else
                                        dr(strKeyNmNM) = ""
                                End Select
                            End If
                        End If

                    Next ct
                End With
            End If

            SetGokei_CarSyuNm = 0

        Catch ex As Exception

            ' Frame 0 of a fresh StackTrace is this method, so the message ends with this module's
            ' type name and the method name.
            Dim sf As System.Diagnostics.StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name

        Finally
            ' Finally runs on success as well as failure, so the dialog appears whenever PO_ErrMsg
            ' is non-empty on exit, including text the caller passed in.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' 集計値用軽自動車(軽)名称セット
    ''' </summary>
    ''' <param name="PO_dt">出力データテーブル</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常 以外=異常</returns>
    Private Function SetGokei_CarKeiNm(ByRef PO_dt As DataTable, _
          ByRef PO_ErrMsg As String) As Integer

        ' This follows the same steps as SetGokei_CarSyuNm, but looks for the "軽自動車" sort key and
        ' decodes the code with genmCarKeiFl.
        SetGokei_CarKeiNm = -255

        Try
            Dim strKeyCodeNM As String = ""
            Dim strKeyNmNM As String = ""

            ' The first of Key(1) to Key(3) equal to "軽自動車" chooses which KEY*_CD and KEY*_NM pair
            ' is rewritten. With no match the function returns 0 and changes nothing.
            If MDL_LU01_Main.m_Joken.Key(1) = "軽自動車" Then
                strKeyCodeNM = "KEY1_CD"
                strKeyNmNM = "KEY1_NM"
            ElseIf MDL_LU01_Main.m_Joken.Key(2) = "軽自動車" Then
                strKeyCodeNM = "KEY2_CD"
                strKeyNmNM = "KEY2_NM"
            ElseIf MDL_LU01_Main.m_Joken.Key(3) = "軽自動車" Then
                strKeyCodeNM = "KEY3_CD"
                strKeyNmNM = "KEY3_NM"
            Else
            End If

            If strKeyCodeNM <> "" Then
                With PO_dt

                    For ct As Integer = 0 To .Rows.Count - 1
                        Dim dr As DataRow = .Rows(ct)

                        If dr.IsNull(strKeyCodeNM) = True Then
                            dr(strKeyCodeNM) = ""
                            dr(strKeyNmNM) = ""

                        Else
                            If CStr(dr(strKeyCodeNM)).Trim = "" Then
                                dr(strKeyNmNM) = ""
                            Else
                                ' Only the Normal and Kei members give a label ("普" or "軽"). Any
                                ' other value that converts gets an empty name, and a value that
                                ' cannot convert throws.
                                Select Case CType(dr(strKeyCodeNM), FKDef.genmCarKeiFl)
                                    Case FKDef.genmCarKeiFl.Normal
                                        dr(strKeyNmNM) = "普"
                                    Case FKDef.genmCarKeiFl.Kei
                                        dr(strKeyNmNM) = "軽"
                                    Case Else
                                        dr(strKeyNmNM) = ""
                                End Select
                            End If
                        End If

                    Next ct
                End With
            End If

            SetGokei_CarKeiNm = 0

        Catch ex As Exception

            Dim sf As System.Diagnostics.StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name

        Finally
            ' As in the vehicle-type helper, the dialog shows for any non-empty PO_ErrMsg, whether
            ' or not an exception happened.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function
#End Region

    ''' <summary>
    ''' ユーザー条件の保存
    ''' </summary>
    Public Function SaveUserJoken(ByRef PI_JokenNm As String,
                                  ByRef PI_Joken As MDL_LU01_001.Joken,
                                  ByRef PO_ErrMsg As String) As Integer
        ' This receives the number of rows the UPDATE changed, and that count decides whether an
        ' INSERT follows.
        Dim rowCnt As Integer
        SaveUserJoken = -255
        Dim cnt As Integer

        Dim Sql As New StringBuilder
        Dim Ret As Com01Def.Com01Err
        Dim ds As DataSet = Nothing
        Dim key_List As New List(Of String)
        Dim name_List As New List(Of String)
        Dim val_List As New List(Of String)

        Dim jokenNo As Integer = 0
        Dim ctlName As String
        Try
            ' A negative result is an error and ends the function with -255. The EntryNew status
            ' means the name has no number yet, so a new one is taken from GetNewJokenNo. Any
            ' other result keeps the number GetJokenNo returned.
            cnt = FK12_Joken.GetJokenNo(PI_JokenNm, jokenNo, PO_ErrMsg)
            If cnt < 0 Then
                Exit Function
            ElseIf cnt = FK12_Joken.RtnStatus.EntryNew Then
                cnt = FK12_Joken.GetNewJokenNo(jokenNo, PO_ErrMsg)
                If cnt < 0 Then
                    Exit Function
                End If
            Else

            End If

            ' The prefix keeps each saved condition's settings apart. For example, jokenNo 3 gives
            ' "Joken3_", so the condition name is stored under "Joken3_JokenNm".
            ctlName = "Joken" & jokenNo & "_"

            'ﾛｯｸ用ALL取得
            Sql.AppendLine("SELECT * FROM C15_UNYO WITH (UPDLOCK) WHERE ")
            ' This uses the same company, LU01 and empty-TAN_CD filter as every UPDATE below, so
            ' UPDLOCK takes update locks on exactly the rows this save rewrites.
            Sql.AppendLine(" TAN_CD = '' AND ")
            Sql.AppendLine(" PG_ID = 'LU01' AND ")
            Sql.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ds = New DataSet
            ' Only a negative result counts as failure. The DataSet is disposed straight away
            ' because only the lock matters here, not the rows read.
            Ret = FK01.gcnnMain.ExecuteAdapter(Sql.ToString, ds, "")
            If Ret < 0 Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                Exit Function
            End If
            ds.Dispose()
            ds = Nothing

            ' The three lists are parallel, and one index makes one C15_UNYO row: UNYO_KEY, the
            ' KEY_NM label, and UNYO_VAL. Every entry must add to all three lists, or later keys
            ' get the wrong labels and values.
            key_List.Add(ctlName & "JokenNm") : name_List.Add("条件名") : val_List.Add(PI_Joken.JokenNm)      '1

            ' The loop starts at 1, so Key(0) is never saved. For a Key array of length 4, the
            ' keys Key1, Key2 and Key3 are written.
            For i As Integer = 1 To PI_Joken.Key.Length - 1
                key_List.Add(ctlName & "Key" & i.ToString) : name_List.Add("並べ替え順" & i) : val_List.Add(PI_Joken.Key(i))       '2
            Next
            ' Total-line flags are saved from index 0 as "1" or "0". For example, GokeiOn of
            ' length 3 gives GokeiOn0 to GokeiOn2.
            For i As Integer = 0 To PI_Joken.GokeiOn.Length - 1
                key_List.Add(ctlName & "GokeiOn" & i.ToString) : name_List.Add("合計行表示" & i) : If PI_Joken.GokeiOn(i) Then val_List.Add("1") Else val_List.Add("0")
            Next
            key_List.Add(ctlName & "SyukeiGokei") : name_List.Add("集計タイプ") : val_List.Add(PI_Joken.SyukeiGokei)
            key_List.Add(ctlName & "LineCount") : name_List.Add("出力形式") : val_List.Add(PI_Joken.LineCount.ToString)
            ' The single-line If adds exactly one value on either branch, so the three lists stay
            ' the same length.
            key_List.Add(ctlName & "KesiAll") : name_List.Add("消込_全額消込済") : If PI_Joken.KesiAll Then val_List.Add("1") Else val_List.Add("0")
            key_List.Add(ctlName & "KesiZan") : name_List.Add("消込_未消込") : If PI_Joken.KesiZan Then val_List.Add("1") Else val_List.Add("0")
            key_List.Add(ctlName & "ZeiKomi") : name_List.Add("税込み") : If PI_Joken.ZeiKomi Then val_List.Add("1") Else val_List.Add("0")
            key_List.Add(ctlName & "ZeiSyutuHou") : name_List.Add("請求時一括税出力法") : val_List.Add(PI_Joken.ZeiSyutuHou)
            key_List.Add(ctlName & "ReadKihon") : name_List.Add("取得　基本料") : If PI_Joken.ReadKihon Then val_List.Add("1") Else val_List.Add("0")
            key_List.Add(ctlName & "ReadHosyo") : name_List.Add("取得　補償料") : If PI_Joken.ReadHosyo Then val_List.Add("1") Else val_List.Add("0")
            ' The value is stored as its integer form through CInt, not as a name.
            key_List.Add(ctlName & "KeizokuDen") : name_List.Add("継続伝票") : val_List.Add(CInt(PI_Joken.KeizokuDen).ToString)
            ' The key and label are added here, but the value is added only after the ID string is
            ' built, which keeps the indices aligned.
            key_List.Add(ctlName & "Hyoji_1") : name_List.Add("表示項目１行目")
            Dim Hyoji_1 As String = ""
            ' Each ID is followed by a comma, including the last one. IDs 5 and 7 give "5,7,", and
            ' an empty collection gives "".
            For i As Integer = 0 To PI_Joken.Hyoji_1.Count - 1
                Hyoji_1 &= PI_Joken.Hyoji_1(i).ID & ","
            Next
            val_List.Add(Hyoji_1)
            key_List.Add(ctlName & "Hyoji_2") : name_List.Add("表示項目２行目")
            Dim Hyoji_2 As String = ""
            For i As Integer = 0 To PI_Joken.Hyoji_2.Count - 1
                Hyoji_2 &= PI_Joken.Hyoji_2(i).ID & ","
            Next
            val_List.Add(Hyoji_2)

            key_List.Add(ctlName & "DenNoFr") : name_List.Add("伝票NoFrom") : val_List.Add(PI_Joken.DenNoFr)
            key_List.Add(ctlName & "DenNoTo") : name_List.Add("伝票NoTo") : val_List.Add(PI_Joken.DenNoTo)
            key_List.Add(ctlName & "KeijoOn") : name_List.Add("売上計上ON") : If PI_Joken.KeijoOn Then val_List.Add("1") Else val_List.Add("0")
            key_List.Add(ctlName & "KeijoOff") : name_List.Add("売上計上OFF") : If PI_Joken.KeijoOff Then val_List.Add("1") Else val_List.Add("0")
            key_List.Add(ctlName & "JigyouCd") : name_List.Add("事業所") : val_List.Add(PI_Joken.JigyouCd)
            key_List.Add(ctlName & "BukaCd") : name_List.Add("部課") : val_List.Add(PI_Joken.BukaCd)
            key_List.Add(ctlName & "TanCd") : name_List.Add("担当者") : val_List.Add(PI_Joken.TanCd)
            key_List.Add(ctlName & "TokskCdFr") : name_List.Add("得意先From") : val_List.Add(PI_Joken.TokskCdFr)
            key_List.Add(ctlName & "TokskCdTo") : name_List.Add("得意先To") : val_List.Add(PI_Joken.TokskCdTo)
            key_List.Add(ctlName & "GenbaNm_Like") : name_List.Add("現場名") : val_List.Add(PI_Joken.GenbaNm_Like)
            key_List.Add(ctlName & "HaitKbn") : name_List.Add("配達区分コード") : val_List.Add(PI_Joken.HaitKbn)
            key_List.Add(ctlName & "HenkKbn") : name_List.Add("返却区分コード") : val_List.Add(PI_Joken.HenkKbn)
            key_List.Add(ctlName & "Gotantou_Like") : name_List.Add("先方担当者") : val_List.Add(PI_Joken.Gotantou_Like)
            key_List.Add(ctlName & "TokskTno_Like") : name_List.Add("先方注文No") : val_List.Add(PI_Joken.TokskTno_Like)
            key_List.Add(ctlName & "Kenmei_Like") : name_List.Add("件名") : val_List.Add(PI_Joken.Kenmei_Like)
            key_List.Add(ctlName & "Tekiyou_Like") : name_List.Add("摘要") : val_List.Add(PI_Joken.Tekiyou_Like)
            key_List.Add(ctlName & "Memo_Like") : name_List.Add("メモ") : val_List.Add(PI_Joken.Memo_Like)
            ' The If() operator gives the same "1"/"0" encoding as the single-line If form used
            ' above.
            key_List.Add(ctlName & "SimeType_Tuki") : name_List.Add("締切形式 月締") : val_List.Add(If(PI_Joken.SimeType_Tuki, "1", "0"))
            key_List.Add(ctlName & "SimeType_Tudo") : name_List.Add("締切形式 都度") : val_List.Add(If(PI_Joken.SimeType_Tudo, "1", "0"))
            key_List.Add(ctlName & "Torihiki") : name_List.Add("取引対象") : val_List.Add(PI_Joken.Torihiki)
            key_List.Add(ctlName & "InpmanCd") : name_List.Add("入力者") : val_List.Add(PI_Joken.InpmanCd)
            key_List.Add(ctlName & "ChgYmdFr") : name_List.Add("更新日From") : val_List.Add(PI_Joken.ChgYmdFr)
            key_List.Add(ctlName & "ChgYmdTo") : name_List.Add("更新日To") : val_List.Add(PI_Joken.ChgYmdTo)
            key_List.Add(ctlName & "DenkuCd") : name_List.Add("伝区") : val_List.Add(PI_Joken.DenkuCd)
            key_List.Add(ctlName & "SoukoCd") : name_List.Add("倉庫") : val_List.Add(PI_Joken.SoukoCd)
            key_List.Add(ctlName & "JyuNoFr") : name_List.Add("受注NoFrom") : val_List.Add(PI_Joken.JyuNoFr)
            key_List.Add(ctlName & "JyuNoTo") : name_List.Add("受注NoTo") : val_List.Add(PI_Joken.JyuNoTo)
            key_List.Add(ctlName & "HinCdFr") : name_List.Add("商品From") : val_List.Add(PI_Joken.HinCdFr)
            key_List.Add(ctlName & "HinCdTo") : name_List.Add("商品To") : val_List.Add(PI_Joken.HinCdTo)
            key_List.Add(ctlName & "Hinmei_Like") : name_List.Add("品名") : val_List.Add(PI_Joken.Hinmei_Like)
            key_List.Add(ctlName & "HinNm2_Like") : name_List.Add("規格・型番") : val_List.Add(PI_Joken.HinNm2_Like)
            key_List.Add(ctlName & "Hinmei_Like") : name_List.Add("品名") : val_List.Add(PI_Joken.Hinmei_Like)
            key_List.Add(ctlName & "HinSyuCd") : name_List.Add("商品種別") : val_List.Add(PI_Joken.HinSyuCd)
            key_List.Add(ctlName & "SurFr") : name_List.Add("数量From") : val_List.Add(PI_Joken.SurFr)
            key_List.Add(ctlName & "SurTo") : name_List.Add("数量To") : val_List.Add(PI_Joken.SurTo)
            key_List.Add(ctlName & "TankaFr") : name_List.Add("単価From") : val_List.Add(PI_Joken.TankaFr)
            key_List.Add(ctlName & "TankaTo") : name_List.Add("単価To") : val_List.Add(PI_Joken.TankaTo)
            key_List.Add(ctlName & "KinFr") : name_List.Add("金額From") : val_List.Add(PI_Joken.KinFr)
            key_List.Add(ctlName & "KinTo") : name_List.Add("金額To") : val_List.Add(PI_Joken.KinTo)
            key_List.Add(ctlName & "GenkaFr") : name_List.Add("原価From") : val_List.Add(PI_Joken.GenkaFr)
            key_List.Add(ctlName & "GenkaTo") : name_List.Add("原価To") : val_List.Add(PI_Joken.GenkaTo)
            key_List.Add(ctlName & "SirskCd") : name_List.Add("仕入先") : val_List.Add(PI_Joken.SirskCd)
            key_List.Add(ctlName & "Bikou_Like") : name_List.Add("備考") : val_List.Add(PI_Joken.Bikou_Like)
            key_List.Add(ctlName & "Mark") : name_List.Add("マーク") : val_List.Add(PI_Joken.Mark)
            key_List.Add(ctlName & "TokskKbn1") : name_List.Add("得意先区分１") : val_List.Add(PI_Joken.TokskKbn1)
            key_List.Add(ctlName & "TokskKbn2") : name_List.Add("得意先区分２") : val_List.Add(PI_Joken.TokskKbn2)
            key_List.Add(ctlName & "TokskKbn3") : name_List.Add("得意先区分３") : val_List.Add(PI_Joken.TokskKbn3)
            key_List.Add(ctlName & "TokskKbn4") : name_List.Add("得意先区分４") : val_List.Add(PI_Joken.TokskKbn4)
            key_List.Add(ctlName & "TokskKbn5") : name_List.Add("得意先区分５") : val_List.Add(PI_Joken.TokskKbn5)
            key_List.Add(ctlName & "TokskBnrCd") : name_List.Add("得意先分類") : val_List.Add(PI_Joken.TokskBnrCd)
            key_List.Add(ctlName & "TokskSime") : name_List.Add("得意先締日") : val_List.Add(PI_Joken.TokskSime)
            key_List.Add(ctlName & "NyukinGrpKbn") : name_List.Add("入金グループ") : val_List.Add(PI_Joken.NyukinGrpKbn)
            key_List.Add(ctlName & "TokJigyouCd") : name_List.Add("得意先事業所") : val_List.Add(PI_Joken.TokJigyouCd)
            key_List.Add(ctlName & "TokBukaCd") : name_List.Add("得意先部課") : val_List.Add(PI_Joken.TokBukaCd)
            key_List.Add(ctlName & "TokTanCd") : name_List.Add("得意先担当者") : val_List.Add(PI_Joken.TokTanCd)
            key_List.Add(ctlName & "HinKbn1") : name_List.Add("商品区分１") : val_List.Add(PI_Joken.HinKbn1)
            key_List.Add(ctlName & "HinKbn2") : name_List.Add("商品区分２") : val_List.Add(PI_Joken.HinKbn2)
            key_List.Add(ctlName & "HinKbn3") : name_List.Add("商品区分３") : val_List.Add(PI_Joken.HinKbn3)
            key_List.Add(ctlName & "HinKbn4") : name_List.Add("商品区分４") : val_List.Add(PI_Joken.HinKbn4)
            key_List.Add(ctlName & "HinKbn5") : name_List.Add("商品区分５") : val_List.Add(PI_Joken.HinKbn5)
            key_List.Add(ctlName & "KizaiFl_Sonota") : name_List.Add("機材フラグ　建機、他") : val_List.Add(If(PI_Joken.KizaiFl_Sonota, "1", "0"))
            key_List.Add(ctlName & "KizaiFl_Car") : name_List.Add("機材フラグ　車両") : val_List.Add(If(PI_Joken.KizaiFl_Car, "1", "0"))
            key_List.Add(ctlName & "HinBnrCd1") : name_List.Add("商品分類１") : val_List.Add(PI_Joken.HinBnrCd1)
            key_List.Add(ctlName & "HinBnrCd2") : name_List.Add("商品分類２") : val_List.Add(PI_Joken.HinBnrCd2)
            key_List.Add(ctlName & "HinBnrCd3") : name_List.Add("商品分類３") : val_List.Add(PI_Joken.HinBnrCd3)
            key_List.Add(ctlName & "KaiPage") : name_List.Add("並べ替え1改ﾍﾟｰｼﾞ") : If PI_Joken.KaiPage Then val_List.Add("1") Else val_List.Add("0")
            ' This is the last entry. After it, all three lists have the same count, and the loop
            ' below relies on that.
            key_List.Add(ctlName & "DesignSheetNm") : name_List.Add("デザインシート名") : val_List.Add(PI_Joken.DesignSheetNm)

            ' Each entry is first tried as an UPDATE of an existing row. Only when that succeeds
            ' without changing exactly one row does an INSERT of the same key follow.
            For i As Integer = 0 To key_List.Count - 1
                'UPDATE
                Sql.Length = 0
                Sql.AppendLine("UPDATE C15_UNYO SET ")
                Sql.AppendLine(" KEY_NM = '" & name_List(i) & "', ")
                ' Single quotes in the value are doubled so the text stays inside the literal; the
                ' N prefix sends it as Unicode. For example, ab'c is sent as N'ab''c'.
                Sql.AppendLine(" UNYO_VAL = N'" & Replace(val_List(i), "'", "''") & "', ")
                ' A new server time is fetched for each statement, so MNT_YMD reflects the time of
                ' each row's write.
                Sql.AppendLine(" MNT_YMD = '" & FK01.gcnnMain.GetSvrTime(False) & "',")
                Sql.AppendLine(" INPMAN = '" & FK01.gstrInpMan & "', ")
                ' CNTER goes up by one every time a row is rewritten by this save.
                Sql.AppendLine(" CNTER = CNTER+1 ")

                Sql.AppendLine("WHERE ")
                Sql.AppendLine(" UNYO_KEY = '" & key_List(i) & "' AND ")
                Sql.AppendLine(" TAN_CD = '' AND ")
                Sql.AppendLine(" PG_ID = 'LU01' AND ")
                Sql.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")


                ' If RunSql succeeds and exactly one row changed, the entry is done. If it
                ' succeeds with any other count, control falls through to the INSERT. If it fails,
                ' the function stops with an error, and later entries are not written.
                Ret = FK01.gcnnMain.RunSql(Sql.ToString, rowCnt)
                If Ret = Com01Def.Com01Err.Ok Then
                    If rowCnt = 1 Then
                        Continue For
                    End If
                Else
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                    Exit Function

                End If

                'INSERT
                Sql.Length = 0
                Sql.AppendLine("INSERT INTO C15_UNYO ")
                Sql.AppendLine("(")
                Sql.AppendLine(" KAISYA_CD, PG_ID, ")
                Sql.AppendLine(" UNYO_KEY, ")
                Sql.AppendLine(" KEY_NM, ")
                Sql.AppendLine(" UNYO_VAL, ")
                Sql.AppendLine(" TRK_YMD, ")
                Sql.AppendLine(" MNT_YMD, ")
                Sql.AppendLine(" INPMAN ")
                Sql.AppendLine(") VALUES ( ")

                ' The company code and 'LU01' match the UPDATE filter, so the next save finds this
                ' row and updates it.
                Sql.AppendLine("'" & FK01.gstrKaiCd & "', 'LU01', ")
                Sql.AppendLine("'" & key_List(i) & "', ")
                Sql.AppendLine("'" & name_List(i) & "', ")
                Sql.AppendLine("N'" & Replace(val_List(i), "'", "''") & "', ")
                ' For a new row, TRK_YMD and MNT_YMD are both set from the server time.
                Sql.AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "',")
                Sql.AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "',")
                Sql.AppendLine("'" & FK01.gstrInpMan & "' ")
                Sql.AppendLine(")")

                ' A literal 0 is passed for the row count because only the success status matters
                ' for an INSERT.
                Ret = FK01.gcnnMain.RunSql(Sql.ToString, 0)
                If Ret = Com01Def.Com01Err.Ok Then
                    Continue For
                Else
                    PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                    Exit Function
                End If
            Next i

            ' 0 is returned only after every entry in the lists has been updated or inserted.
            SaveUserJoken = 0

        Catch ex As Exception

            ' Unlike the label helpers, this catch shows no dialog, so the caller must show
            ' PO_ErrMsg itself.
            Dim sf As System.Diagnostics.StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                sf.GetMethod.ReflectedType.ToString & vbCrLf &
                sf.GetMethod.Name
        End Try
    End Function


End Module

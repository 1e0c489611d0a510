' Loads a named, saved condition into the shared m_Joken object from rows of key/value pairs.
' SetUserJoken turns the condition name into a number through FK12_Joken.GetJokenNo and builds a
' key prefix from that number. It then asks FK12_Joken.ReadUserJoken for the matching rows, resets
' m_Joken, and copies in each stored value whose key is present. Keys that are not found keep
' whatever Initialize set, so a saved condition overrides only the fields it actually stored. The
' return code tells apart success (0), no stored rows (15, defaults only) and failure (-255, with
' PO_ErrMsg set).
Imports FarPoint.Win
Imports VBReport.CellReport

Partial Module MDL_LU01_001
    ''' <summary>
    ''' PO_ErrMsg is cleared on entry and filled only on failure. Callers should check the return
    ''' code rather than m_Joken. An exception after the reset leaves m_Joken partly filled even
    ''' though -255 comes back.
    ''' </summary>
    Public Function SetUserJoken(PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim JokenNo As Integer
        Dim Rtn As Integer
        Dim JokenDs As DataSet = Nothing
        Dim JokenTb As DataTable
        Dim JokenRow As DataRow
        Dim ty As Integer
        Dim Prefix As String
        ' Ret starts at the failure code -255 and is replaced only on the two successful exits.
        ' Every Exit Try taken for an error, and the Catch, therefore return -255.
        Dim Ret As Integer = -255

        Try
            PO_ErrMsg = ""

            ' A negative status means the lookup failed. PO_ErrMsg is passed by reference, so
            ' whatever that call puts in it is handed back unchanged.
            Rtn = FK12_Joken.GetJokenNo(PI_JokenNm, JokenNo, PO_ErrMsg)
            If Rtn < 0 Then
                Exit Try
            ElseIf Rtn = FK12_Joken.RtnStatus.EntryNew Then
                PO_ErrMsg = "指定した条件は削除されています"
                Exit Try
            End If

            ' Every stored key is this prefix plus a field name. For JokenNo 3 the prefix is
            ' "Joken3_", and the line count is stored under "Joken3_LineCount".
            Prefix = "Joken" & JokenNo & "_"

            JokenDs = New DataSet
            ' ReadUserJoken fills JokenDs with the rows under this prefix. A negative status
            ' returns -255 with the message it set.
            Rtn = FK12_Joken.ReadUserJoken(Prefix, JokenDs, PO_ErrMsg)
            If Rtn < 0 Then
                Exit Try
            ElseIf Rtn = FK12_Joken.RtnStatus.EntryNew Then
                m_Joken.Initialize()
                Ret = 15
                Exit Try
            End If

            ' Only the first table of the dataset is read. It must have UNYO_KEY and UNYO_VAL
            ' columns.
            JokenTb = JokenDs.Tables(0)
            ' Rows.Find needs a primary key. Setting one also requires UNYO_KEY values to be
            ' unique, so a duplicate key throws here, before m_Joken is reset, and ends in the
            ' Catch with -255.
            JokenTb.PrimaryKey = {JokenTb.Columns("UNYO_KEY")}

            With m_Joken
                ' Resetting first means every field whose key is absent keeps its default instead
                ' of a value left over from an earlier load. From here on, fields copied before an
                ' exception stay set.
                .Initialize()

                ' Each lookup uses the full key, so the order of the Find calls does not affect
                ' the result.
                JokenRow = JokenTb.Rows.Find(Prefix & "JokenNm")
                If JokenRow IsNot Nothing Then .JokenNm = JokenRow("UNYO_VAL")
                ' Key is read from index 1 upward, so element 0 is never loaded and keeps its
                ' Initialize value. With a Key array of length 4, Key1 to Key3 are looked up.
                For ty = 1 To .Key.Length - 1
                    JokenRow = JokenTb.Rows.Find(Prefix & "Key" & ty)
                    If JokenRow IsNot Nothing Then .Key(ty) = JokenRow("UNYO_VAL")
                Next
                ' Unlike Key, GokeiOn starts at index 0, so the stored names run GokeiOn0,
                ' GokeiOn1 and so on.
                For ty = 0 To .GokeiOn.Length - 1
                    JokenRow = JokenTb.Rows.Find(Prefix & "GokeiOn" & ty)
                    If JokenRow IsNot Nothing Then
                        ' Flags are stored as text. Only "1" gives True, any other stored text
                        ' gives False, and a missing row leaves the default. CStr on a DBNull
                        ' value throws, which sends the whole load to the Catch.
                        If CStr(JokenRow("UNYO_VAL")) = "1" Then
                            .GokeiOn(ty) = True
                        Else
                            .GokeiOn(ty) = False
                        End If
                    End If
                Next
                ' Non-flag values are assigned straight from the column and rely on implicit
                ' conversion to each property's type. A value that cannot convert raises an
                ' exception and ends the load in the Catch.
                JokenRow = JokenTb.Rows.Find(Prefix & "SyukeiGokei")
                If JokenRow IsNot Nothing Then .SyukeiGokei = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "LineCount")
                If JokenRow IsNot Nothing Then .LineCount = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "KesiAll")
                If JokenRow IsNot Nothing Then
                    If CStr(JokenRow("UNYO_VAL")) = "1" Then
                        .KesiAll = True
                    Else
                        .KesiAll = False
                    End If
                End If
                JokenRow = JokenTb.Rows.Find(Prefix & "KesiZan")
                If JokenRow IsNot Nothing Then
                    If CStr(JokenRow("UNYO_VAL")) = "1" Then
                        .KesiZan = True
                    Else
                        .KesiZan = False
                    End If
                End If
                JokenRow = JokenTb.Rows.Find(Prefix & "ZeiKomi")
                If JokenRow IsNot Nothing Then
                    If CStr(JokenRow("UNYO_VAL")) = "1" Then
                        .ZeiKomi = True
                    Else
                        .ZeiKomi = False
                    End If
                End If
                JokenRow = JokenTb.Rows.Find(Prefix & "ZeiSyutuHou")
                If JokenRow IsNot Nothing Then .ZeiSyutuHou = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "ReadKihon")
                If JokenRow IsNot Nothing Then
                    If CStr(JokenRow("UNYO_VAL")) = "1" Then
                        .ReadKihon = True
                    Else
                        .ReadKihon = False
                    End If
                End If
                JokenRow = JokenTb.Rows.Find(Prefix & "ReadHosyo")
                If JokenRow IsNot Nothing Then
                    If CStr(JokenRow("UNYO_VAL")) = "1" Then
                        .ReadHosyo = True
                    Else
                        .ReadHosyo = False
                    End If
                End If
                JokenRow = JokenTb.Rows.Find(Prefix & "KeizokuDen")
                If JokenRow IsNot Nothing Then .KeizokuDen = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "Hyoji_1")
                If JokenRow IsNot Nothing Then
                    Dim Tmp As String()
                    Dim xi As Integer
                    ' The list is stored as one comma-separated string. Each item is turned into a
                    ' cell definition by MakeCellDef and passed to AddHyoji for list 1, in stored
                    ' order.
                    Tmp = CType(JokenRow("UNYO_VAL"), String).Split(New String() {","}, StringSplitOptions.None)
                    For xi = 0 To Tmp.Length - 1
                        ' This skips only the last element when it is blank, which happens when
                        ' the string ends with a comma. "A,B," splits into "A", "B" and "", giving
                        ' two AddHyoji calls. Blank items elsewhere, as in "A,,B", are still
                        ' passed to MakeCellDef.
                        If xi = Tmp.Length - 1 And Tmp(xi) = "" Then Exit For
                        .AddHyoji(1, MakeCellDef(Tmp(xi)))
                    Next
                End If
                ' Parsed the same way as Hyoji_1 but feeds list 2. The two keys are read
                ' independently, so either one may be missing.
                JokenRow = JokenTb.Rows.Find(Prefix & "Hyoji_2")
                If JokenRow IsNot Nothing Then
                    Dim Tmp As String()
                    Dim xi As Integer
                    Tmp = CType(JokenRow("UNYO_VAL"), String).Split(New String() {","}, StringSplitOptions.None)
                    For xi = 0 To Tmp.Length - 1
                        If xi = Tmp.Length - 1 And Tmp(xi) = "" Then Exit For
                        .AddHyoji(2, MakeCellDef(Tmp(xi)))
                    Next
                End If
                ' Range pairs such as DenNoFr/DenNoTo are loaded independently. Nothing here
                ' checks that both ends are present or that they are in order.
                JokenRow = JokenTb.Rows.Find(Prefix & "DenNoFr")
                If JokenRow IsNot Nothing Then .DenNoFr = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "DenNoTo")
                If JokenRow IsNot Nothing Then .DenNoTo = JokenRow("UNYO_VAL")
                ' KeijoOn and KeijoOff are separate flags loaded independently, so both may end up
                ' True or both False.
                JokenRow = JokenTb.Rows.Find(Prefix & "KeijoOn")
                If JokenRow IsNot Nothing Then
                    If CStr(JokenRow("UNYO_VAL")) = "1" Then
                        .KeijoOn = True
                    Else
                        .KeijoOn = False
                    End If
                End If
                JokenRow = JokenTb.Rows.Find(Prefix & "KeijoOff")
                If JokenRow IsNot Nothing Then
                    If CStr(JokenRow("UNYO_VAL")) = "1" Then
                        .KeijoOff = True
                    Else
                        .KeijoOff = False
                    End If
                End If
                JokenRow = JokenTb.Rows.Find(Prefix & "JigyouCd")
                If JokenRow IsNot Nothing Then .JigyouCd = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "BukaCd")
                If JokenRow IsNot Nothing Then .BukaCd = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "TanCd")
                If JokenRow IsNot Nothing Then .TanCd = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "TokskCdFr")
                If JokenRow IsNot Nothing Then .TokskCdFr = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "TokskCdTo")
                If JokenRow IsNot Nothing Then .TokskCdTo = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "GenbaNm_Like")
                If JokenRow IsNot Nothing Then .GenbaNm_Like = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "HaitKbn")
                If JokenRow IsNot Nothing Then .HaitKbn = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "HenkKbn")
                If JokenRow IsNot Nothing Then .HenkKbn = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "Gotantou_Like")
                If JokenRow IsNot Nothing Then .Gotantou_Like = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "TokskTno_Like")
                If JokenRow IsNot Nothing Then .TokskTno_Like = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "Kenmei_Like")
                If JokenRow IsNot Nothing Then .Kenmei_Like = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "Tekiyou_Like")
                If JokenRow IsNot Nothing Then .Tekiyou_Like = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "Memo_Like")
                If JokenRow IsNot Nothing Then .Memo_Like = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "SimeType_Tuki")
                ' Uses the same "1"-means-True rule as the If/Else flags above, written as a
                ' single comparison.
                If JokenRow IsNot Nothing Then .SimeType_Tuki = (CStr(JokenRow("UNYO_VAL")) = "1")
                JokenRow = JokenTb.Rows.Find(Prefix & "SimeType_Tudo")
                If JokenRow IsNot Nothing Then .SimeType_Tudo = (CStr(JokenRow("UNYO_VAL")) = "1")
                JokenRow = JokenTb.Rows.Find(Prefix & "Torihiki")
                If JokenRow IsNot Nothing Then .Torihiki = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "InpmanCd")
                If JokenRow IsNot Nothing Then .InpmanCd = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "ChgYmdFr")
                If JokenRow IsNot Nothing Then .ChgYmdFr = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "ChgYmdTo")
                If JokenRow IsNot Nothing Then .ChgYmdTo = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "DenkuCd")
                If JokenRow IsNot Nothing Then .DenkuCd = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "SoukoCd")
                If JokenRow IsNot Nothing Then .SoukoCd = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "JyuNoFr")
                If JokenRow IsNot Nothing Then .JyuNoFr = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "JyuNoTo")
                If JokenRow IsNot Nothing Then .JyuNoTo = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "HinCdFr")
                If JokenRow IsNot Nothing Then .HinCdFr = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "HinCdTo")
                If JokenRow IsNot Nothing Then .HinCdTo = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "Hinmei_Like")
                If JokenRow IsNot Nothing Then .Hinmei_Like = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "HinNm2_Like")
                If JokenRow IsNot Nothing Then .HinNm2_Like = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "HinSyuCd")
                If JokenRow IsNot Nothing Then .HinSyuCd = JokenRow("UNYO_VAL")
                ' The SurFr through GenkaTo bounds also arrive as stored text and depend on
                ' implicit conversion to their property types.
                JokenRow = JokenTb.Rows.Find(Prefix & "SurFr")
                If JokenRow IsNot Nothing Then .SurFr = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "SurTo")
                If JokenRow IsNot Nothing Then .SurTo = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "TankaFr")
                If JokenRow IsNot Nothing Then .TankaFr = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "TankaTo")
                If JokenRow IsNot Nothing Then .TankaTo = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "KinFr")
                If JokenRow IsNot Nothing Then .KinFr = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "KinTo")
                If JokenRow IsNot Nothing Then .KinTo = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "GenkaFr")
                If JokenRow IsNot Nothing Then .GenkaFr = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "GenkaTo")
                If JokenRow IsNot Nothing Then .GenkaTo = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "SirskCd")
                If JokenRow IsNot Nothing Then .SirskCd = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "Bikou_Like")
                If JokenRow IsNot Nothing Then .Bikou_Like = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "Mark")
                If JokenRow IsNot Nothing Then .Mark = JokenRow("UNYO_VAL")
                ' The numbered TokskKbn, HinKbn and HinBnrCd fields are looked up by explicit name
                ' rather than in a loop. Adding another numbered field means adding its own
                ' lookup.
                JokenRow = JokenTb.Rows.Find(Prefix & "TokskKbn1")
                If JokenRow IsNot Nothing Then .TokskKbn1 = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "TokskKbn2")
                If JokenRow IsNot Nothing Then .TokskKbn2 = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "TokskKbn3")
                If JokenRow IsNot Nothing Then .TokskKbn3 = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "TokskKbn4")
                If JokenRow IsNot Nothing Then .TokskKbn4 = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "TokskKbn5")
                If JokenRow IsNot Nothing Then .TokskKbn5 = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "TokskBnrCd")
                If JokenRow IsNot Nothing Then .TokskBnrCd = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "NyukinGrpKbn")
                If JokenRow IsNot Nothing Then .NyukinGrpKbn = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "TokskSime")
                If JokenRow IsNot Nothing Then .TokskSime = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "TokJigyouCd")
                If JokenRow IsNot Nothing Then .TokJigyouCd = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "TokBukaCd")
                If JokenRow IsNot Nothing Then .TokBukaCd = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "TokTanCd")
                If JokenRow IsNot Nothing Then .TokTanCd = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "HinKbn1")
                If JokenRow IsNot Nothing Then .HinKbn1 = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "HinKbn2")
                If JokenRow IsNot Nothing Then .HinKbn2 = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "HinKbn3")
                If JokenRow IsNot Nothing Then .HinKbn3 = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "HinKbn4")
                If JokenRow IsNot Nothing Then .HinKbn4 = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "HinKbn5")
                If JokenRow IsNot Nothing Then .HinKbn5 = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "KizaiFl_Sonota")
                If JokenRow IsNot Nothing Then .KizaiFl_Sonota = (CStr(JokenRow("UNYO_VAL")) = "1")
                JokenRow = JokenTb.Rows.Find(Prefix & "KizaiFl_Car")
                If JokenRow IsNot Nothing Then .KizaiFl_Car = (CStr(JokenRow("UNYO_VAL")) = "1")
                JokenRow = JokenTb.Rows.Find(Prefix & "HinBnrCd1")
                If JokenRow IsNot Nothing Then .HinBnrCd1 = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "HinBnrCd2")
                If JokenRow IsNot Nothing Then .HinBnrCd2 = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "HinBnrCd3")
                If JokenRow IsNot Nothing Then .HinBnrCd3 = JokenRow("UNYO_VAL")
                JokenRow = JokenTb.Rows.Find(Prefix & "KaiPage")
                If JokenRow IsNot Nothing Then
                    If CStr(JokenRow("UNYO_VAL")) = "1" Then
                        .KaiPage = True
                    Else
                        .KaiPage = False
                    End If
                End If
                ' DesignSheetNm is the last key read. A new stored field needs its own Find in
                ' this With block, using the exact key name without the prefix.
                JokenRow = JokenTb.Rows.Find(Prefix & "DesignSheetNm")
                If JokenRow IsNot Nothing Then .DesignSheetNm = JokenRow("UNYO_VAL")

            End With
            ' Reached only if every step above completed without an exception.
            Ret = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method. The message therefore gets this method's
            ' type and name appended after a blank line, and Ret stays -255.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf &
                        sf.GetMethod.Name

        Finally
            Try
                ' JokenDs is still Nothing when the name lookup exits early, hence the check.
                ' Errors from Dispose are swallowed, so they never replace the return code or the
                ' message.
                If JokenDs IsNot Nothing Then JokenDs.Dispose()
            Catch ex As Exception

            End Try

        End Try

        ' 0 means loaded, 15 means no stored rows (defaults in m_Joken), and -255 means failure,
        ' with PO_ErrMsg describing it.
        Return Ret

    End Function


End Module

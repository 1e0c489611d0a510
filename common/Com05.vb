'------------------------------------------------------------------------------------------------------------
' Com05 : INIファイル・パス操作
'
'   INIファイルは Windows の GetPrivateProfileString / WritePrivateProfileString と同じ書式
'   ([セクション] と キー=値、セクション名・キー名は大文字小文字を区別しない)。
'   文字コードは UTF-8。パスの区切りは "\" と "/" のどちらでもよい。
'------------------------------------------------------------------------------------------------------------
Public Module Com05

#Region "INIファイル"
    ''' <summary>
    ''' INIファイルから値を読む
    ''' </summary>
    ''' <param name="PI_IniPath">INIファイルのフルパス</param>
    ''' <param name="PI_Section">セクション名</param>
    ''' <param name="PI_Key">キー名</param>
    ''' <param name="PO_Value">値 (ファイル・セクション・キーが無い時は空文字)</param>
    ''' <returns>0:正常、1:ファイル・セクション・キーが無い、-1:エラー</returns>
    Public Function Com05_IniGet(ByVal PI_IniPath As String, ByVal PI_Section As String,
                                 ByVal PI_Key As String, ByRef PO_Value As String) As Integer
        Dim lstLine As List(Of String)
        Dim intIdx As Integer

        ' PO_Value is cleared first so it is "" on every return path, including errors.
        PO_Value = ""
        Try
            lstLine = IniRead(PI_IniPath)
            intIdx = IniFindKey(lstLine, PI_Section, PI_Key)
            If intIdx >= 0 Then
                ' The value is everything after the first "=", trimmed. For example, the line "a =
                ' b=c" gives "b=c" for key a.
                PO_Value = lstLine(intIdx).Substring(lstLine(intIdx).IndexOf("="c) + 1).Trim
                '前後の引用符は外す
                If PO_Value.Length >= 2 AndAlso PO_Value.StartsWith("""") AndAlso PO_Value.EndsWith("""") Then
                    ' Only one pair of enclosing double quotes is removed: "\"x\"" becomes x, and
                    ' a lone quote stays as it is.
                    PO_Value = PO_Value.Substring(1, PO_Value.Length - 2)
                End If
                Return 0
            End If
            ' A missing file, section or key all return 1; IniRead turns a missing file into an
            ' empty list rather than an error.
            Return 1
        Catch ex As Exception
            ' Read or decoding failures are reported only as -1; the exception is discarded.
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' INIファイルに値を書く (ファイル・セクション・キーが無い時は作る)
    ''' </summary>
    ''' <param name="PI_IniPath">INIファイルのフルパス</param>
    ''' <param name="PI_Section">セクション名</param>
    ''' <param name="PI_Key">キー名</param>
    ''' <param name="PI_Value">値</param>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function Com05_IniSet(ByVal PI_IniPath As String, ByVal PI_Section As String,
                                 ByVal PI_Key As String, ByVal PI_Value As String) As Integer
        Dim lstLine As List(Of String)
        Dim intIdx As Integer
        Dim strPath As String = Com05_NormPath(PI_IniPath)
        ' The key keeps the caller's spelling and the value is written unquoted. Because
        ' Com05_IniGet trims values, any leading or trailing spaces in PI_Value do not survive a
        ' round trip.
        Dim strLine As String = PI_Key & "=" & PI_Value

        Try
            lstLine = IniRead(strPath)
            intIdx = IniFindKey(lstLine, PI_Section, PI_Key)
            If intIdx >= 0 Then
                ' An existing key line is replaced completely, so its original spacing and key
                ' capitalization are lost.
                lstLine(intIdx) = strLine
            Else
                ' The section is found again here because IniFindKey returns only the key row, not
                ' the section row.
                intIdx = IniFindSection(lstLine, PI_Section)
                If intIdx < 0 Then
                    'セクションを末尾に追加
                    lstLine.Add("[" & PI_Section & "]")
                    lstLine.Add(strLine)
                Else
                    'セクションの最後の有効行の次に追加
                    Dim intIns As Integer = intIdx + 1
                    For i As Integer = intIdx + 1 To lstLine.Count - 1
                        If lstLine(i).Trim.StartsWith("[") Then Exit For
                        If lstLine(i).Trim <> "" Then intIns = i + 1
                    Next
                    lstLine.Insert(intIns, strLine)
                End If
            End If

            ' The folder is created only when the path contains one, so a bare file name is
            ' written to the current directory.
            If IO.Path.GetDirectoryName(strPath) <> "" Then IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(strPath))
            ' The file is written as UTF-8 without a BOM; IniRead reads it back as UTF-8 either
            ' way.
            IO.File.WriteAllLines(strPath, lstLine, New System.Text.UTF8Encoding(False))
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>INIファイルの全行 (無い時は空)</summary>
    Private Function IniRead(ByVal PI_IniPath As String) As List(Of String)
        Dim strPath As String = Com05_NormPath(PI_IniPath)
        ' A missing file yields an empty list, which lets Com05_IniSet create the file and lets
        ' Com05_IniGet return 1.
        If Not IO.File.Exists(strPath) Then Return New List(Of String)
        Return New List(Of String)(IO.File.ReadAllLines(strPath, System.Text.Encoding.UTF8))
    End Function

    ''' <summary>セクション見出しの行番号 (無い時は-1)</summary>
    Private Function IniFindSection(ByVal PI_Line As List(Of String), ByVal PI_Section As String) As Integer
        For i As Integer = 0 To PI_Line.Count - 1
            ' The line and the section name are both trimmed and compared ignoring case. The first
            ' match wins, so a later duplicate section is never read or written.
            If String.Compare(PI_Line(i).Trim, "[" & PI_Section.Trim & "]", True) = 0 Then Return i
        Next
        Return -1
    End Function

    ''' <summary>セクション内のキーの行番号 (無い時は-1)</summary>
    Private Function IniFindKey(ByVal PI_Line As List(Of String), ByVal PI_Section As String, ByVal PI_Key As String) As Integer
        Dim intSec As Integer = IniFindSection(PI_Line, PI_Section)
        Dim intPos As Integer

        If intSec < 0 Then Return -1
        For i As Integer = intSec + 1 To PI_Line.Count - 1
            Dim strLine As String = PI_Line(i).Trim
            ' The search stops at the next heading, so keys from later sections are never matched.
            If strLine.StartsWith("[") Then Exit For
            intPos = strLine.IndexOf("="c)
            ' intPos > 0 skips lines with no "=" or with "=" first, and lines starting with ";"
            ' are treated as comments even if they contain the key.
            If intPos > 0 AndAlso Not strLine.StartsWith(";") AndAlso
               String.Compare(strLine.Substring(0, intPos).Trim, PI_Key.Trim, True) = 0 Then
                Return i
            End If
        Next
        Return -1
    End Function
#End Region

#Region "パス"
    ''' <summary>
    ''' パスの区切り文字を実行環境のものにそろえる
    ''' </summary>
    Friend Function Com05_NormPath(ByVal PI_Path As String) As String
        ' Nothing becomes "", so callers can pass paths straight from unset variables.
        If PI_Path Is Nothing Then Return ""
        ' Only one separator form is kept: "/" on platforms that use it, otherwise "\".
        If IO.Path.DirectorySeparatorChar = "/"c Then Return PI_Path.Replace("\"c, "/"c)
        Return PI_Path.Replace("/"c, "\"c)
    End Function

    ''' <summary>
    ''' フォルダ名とファイル名からフルパスを作る
    ''' </summary>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function Com05_PathBuild(ByVal PI_DirNm As String, ByVal PI_FileNm As String, ByRef PO_FullPath As String) As Integer
        PO_FullPath = ""
        Try
            ' Leading separators are removed from the file name because Path.Combine treats a
            ' rooted second part as replacing the folder. For example, "C:\dir" and "\a.xlsx" give
            ' "C:\dir\a.xlsx". Any exception gives -1 with "".
            PO_FullPath = IO.Path.Combine(Com05_NormPath(PI_DirNm), Com05_NormPath(PI_FileNm).TrimStart(IO.Path.DirectorySeparatorChar))
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' フルパスをフォルダ名とファイル名に分ける
    ''' </summary>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function Com05_PathSeparate(ByVal PI_FullPath As String, ByRef PO_DirNm As String, ByRef PO_FileNm As String) As Integer
        Dim intPos As Integer

        PO_DirNm = ""
        PO_FileNm = ""
        If PI_FullPath Is Nothing OrElse PI_FullPath.Trim = "" Then Return -1
        ' The split is at the last separator of either kind and the input is not normalized. For
        ' example, "C:\a\b.ini" gives "C:\a" and "b.ini", and a trailing separator gives an empty
        ' file name.
        intPos = PI_FullPath.LastIndexOfAny(New Char() {"\"c, "/"c})
        ' With no separator, the whole input is the file name and the folder stays "".
        If intPos < 0 Then
            PO_FileNm = PI_FullPath
        Else
            PO_DirNm = PI_FullPath.Substring(0, intPos)
            PO_FileNm = PI_FullPath.Substring(intPos + 1)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' ファイル(またはフォルダ)の存在チェック
    ''' </summary>
    ''' <param name="PI_Path">パス</param>
    ''' <param name="PI_blnDir">True:フォルダを調べる</param>
    ''' <returns>0:存在する、-1:存在しない</returns>
    Public Function Com05_CheckFileExist(ByVal PI_Path As String, ByVal PI_blnDir As Boolean) As Integer
        ' Checking a folder path as a file, or a file path as a folder, returns -1.
        Dim strPath As String = Com05_NormPath(PI_Path)
        If PI_blnDir Then
            If IO.Directory.Exists(strPath) Then Return 0
        Else
            If IO.File.Exists(strPath) Then Return 0
        End If
        Return -1
    End Function
#End Region

End Module

' Declares the private types that FRM_F32_001 uses for its spread grid and its task results, plus
' a routine that inserts one grid row. The fldIdJyu enum numbers the columns of spd1_Main. The
' clsSpdCol instances wrap those numbers so that header-row and detail-row fields can refer to
' grid positions. SpdAddRow_Bd uses the same enum to give a new row a text style, then quantity
' and price styles on their own columns. The result, launch-info and stock structures each have an
' Initialize method that resets every field to a neutral value.
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_F32_001
    Inherits FRM_COM01_001

#Region " ｺﾝﾄﾛｰﾙ定義 "

#End Region

#Region " 定数 "

    '画面名称

    '共通スタイル名称

    '固有スタイル名称
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_TANKA As String = "styTanka"

#End Region

#Region " 構造体 "

    '実行結果ステータス
    Private Enum enmJikkouResult As Integer
        Ok
        Cancel
        Warikomi
        Err
    End Enum

    '実行結果構造体
    Private Structure typJikkouResult
        Public Result As enmJikkouResult
        Public SokudenMark As Decimal
        Public ErrMsg As String
        Public FocusRow As Integer
        Public FocusCol As Integer
        Public FocusCtl As Control

        ''' <summary>
        ''' Sets Result to Err, so a result counts as failed until code assigns another value; -1
        ''' for row and column and Nothing for the control leave no focus target.
        ''' </summary>
        Public Sub Initialize()
            Result = enmJikkouResult.Err
            SokudenMark = 0
            ErrMsg = ""
            FocusRow = -1
            FocusCol = -1
            FocusCtl = Nothing
        End Sub
    End Structure

    '実行タスク終了通知
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)

#End Region

#Region " プライベート定数 "

    '各種属性
    Private Enum fldIdJyu As Integer
        ''' <summary>
        ''' Numbering starts at 1, so column 0 lies outside this enum; each following member is one
        ''' higher, which gives SirskRm 15 and ColEnd 16, one past the last named column.
        ''' </summary>
        JDataNo = 1
        JMeiSeq
        SyuukaSiji
        JyuNo
        HinCd
        HinNm
        Kikaku
        SoukoRm
        HinSyuRm
        JyuZanSur
        Tanka
        KihonTanka
        HosyoTanka
        Bikou
        SirskRm

        ColEnd
    End Enum

    'スプレッドの列（fldIdJyu の位置）
    Private Class clsSpdCol
        ''' <summary>
        ''' Holds the enum value converted to its integer column index, fixed at construction.
        ''' </summary>
        Public ReadOnly ColIndex As Integer
        Public Sub New(ByVal PI_Col As fldIdJyu)
            ColIndex = PI_Col
        End Sub
    End Class
    '受注の見出し行
    Private ReadOnly colChk As New clsSpdCol(fldIdJyu.SyuukaSiji)
    Private ReadOnly colJyuNo As New clsSpdCol(fldIdJyu.JyuNo)
    Private ReadOnly colTokskRm As New clsSpdCol(fldIdJyu.HinCd)
    Private ReadOnly colGenbaNm As New clsSpdCol(fldIdJyu.HinNm)
    Private ReadOnly colHaiYmd As New clsSpdCol(fldIdJyu.SoukoRm)
    '明細行
    Private ReadOnly colJdataNo As New clsSpdCol(fldIdJyu.JDataNo)
    Private ReadOnly colJmeiSeq As New clsSpdCol(fldIdJyu.JMeiSeq)
    Private ReadOnly colHinCd As New clsSpdCol(fldIdJyu.HinCd)
    Private ReadOnly colHinNm1 As New clsSpdCol(fldIdJyu.HinNm)
    Private ReadOnly colKikaku As New clsSpdCol(fldIdJyu.Kikaku)
    Private ReadOnly colSoukoRm As New clsSpdCol(fldIdJyu.SoukoRm)
    Private ReadOnly colHinSyuRm As New clsSpdCol(fldIdJyu.HinSyuRm)
    Private ReadOnly colSur As New clsSpdCol(fldIdJyu.JyuZanSur)
    Private ReadOnly colTanka As New clsSpdCol(fldIdJyu.Tanka)
    Private ReadOnly colTankaKomi8 As New clsSpdCol(fldIdJyu.KihonTanka)
    Private ReadOnly colTankaKomi10 As New clsSpdCol(fldIdJyu.HosyoTanka)
    Private ReadOnly colBiko As New clsSpdCol(fldIdJyu.Bikou)
    Private ReadOnly colSirsk As New clsSpdCol(fldIdJyu.SirskRm)

    Private Structure typGenZaiko
        Public JituSur As Decimal
        Public SaiteiZai As Decimal
        Public SaidaiZai As Decimal
        Public SoukoCd As String
        Public HinCd As String
        Public Kikaku As String
        Public KonkaiSur As Decimal
        Public Sub Initialize()
            JituSur = 0
            SaiteiZai = 0
            SaidaiZai = 0
            SoukoCd = ""
            HinCd = ""
            Kikaku = ""
            KonkaiSur = 0
        End Sub
    End Structure


    '画面の表示種別
    Private Enum MyMode As Integer
        InitErr
        Joken
        Kekka
    End Enum

    '各ボタンの種別
    Private Enum bgKickType As Integer
        Empty
        Sokuden
    End Enum

    ''' <summary>
    ''' Describes one background program launch: the task kind, the target program's identifiers,
    ''' executable path and command line, separate flags for whether the entry and the launch
    ''' succeeded, and an error message.
    ''' </summary>
    Private Structure typBgKickInfo
        Public TaskType As bgKickType
        Public TargetPgId As String
        Public TargetPgNm As String
        Public TargetExeNm As String
        Public ExeFullPath As String
        Public ExeCmdLine As String
        Public IsEntryOk As Boolean
        Public IsKickOk As Boolean
        Public ErrMsg As String
        Public Sub Initialize()
            TaskType = bgKickType.Empty
            TargetPgId = ""
            TargetPgNm = ""
            TargetExeNm = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub
    End Structure

    'バックグラウンド実行結果
    Private Enum bgKickResult As Integer
        Ok
        Err
    End Enum

    '起動・監視・在庫チェックの結果
    Private Enum enmKickResult As Integer
        ''' <summary>
        ''' Explicit values: success is 0, a not-exist failure is 1 and an unknown failure is -1.
        ''' </summary>
        Complete = 0
        Err_NotExist = 1
        Err_Unknown = -1
    End Enum

    Private Enum enmSokudenType As Integer
        None
        KasiLst
        NnhLst
    End Enum


#End Region

    ''' <summary>
    ''' Inserts one row at PI_RowPos in spd1_Main and styles it; the rows at and below that position
    ''' move down by one.
    ''' </summary>
    Public Sub SpdAddRow_Bd(ByVal PI_RowPos As Integer)

        Dim MyProcName As String = ""

        Try

            With spd1_Main

                '行追加
                .AddRows(PI_RowPos, 1)

                ' スタイル設定
                .Cells(PI_RowPos, 0, PI_RowPos, fldIdJyu.ColEnd - 1).StyleName = C_STYLENAME_TEXT
                ' The text style has already been set across columns 0 to ColEnd - 1 (0 to 15).
                ' These lines replace it with the quantity style on column 10 and with the price
                ' style on columns 11, 12 and 13. Reversing the order would let the text style
                ' overwrite them.
                .Cells(PI_RowPos, fldIdJyu.JyuZanSur, PI_RowPos, fldIdJyu.JyuZanSur).StyleName = C_STYLENAME_SUR
                .Cells(PI_RowPos, fldIdJyu.Tanka, PI_RowPos, fldIdJyu.Tanka).StyleName = C_STYLENAME_TANKA
                .Cells(PI_RowPos, fldIdJyu.KihonTanka, PI_RowPos, fldIdJyu.KihonTanka).StyleName = C_STYLENAME_TANKA
                .Cells(PI_RowPos, fldIdJyu.HosyoTanka, PI_RowPos, fldIdJyu.HosyoTanka).StyleName = C_STYLENAME_TANKA

            End With


        Catch ex As Exception
            ' Frame 0 of a stack trace taken here is this method itself, so the message names the
            ' form type and SpdAddRow_Bd after the exception text.
            Dim st As StackTrace = New StackTrace()                        '呼出し元メソッド名取得用
            MyProcName = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally

            ' The message box appears only when the catch block has filled in the text. Because
            ' the exception is not rethrown, callers cannot tell a failed insertion from a
            ' successful one.
            If Not MyProcName = "" Then
                MessageBox.Show(MyProcName, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub


End Class

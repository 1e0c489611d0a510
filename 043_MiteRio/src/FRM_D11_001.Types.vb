' Holds the shared types used by the partial form class FRM_D11_001: structures for the state of
' background update tasks and background program-launch tasks, enums for screen modes, task kinds
' and results, tax-processing combo indexes and grid field indexes, plus permission flags and
' stock-check keys. Each task structure has an Initialize method that resets it to an empty,
' not-yet-succeeded state, so it should be called before a task fills the structure in. The task
' kind chosen from bgKousinType or bgKickType and the outcome recorded in the result fields travel
' together in the same structure.
Partial Class FRM_D11_001
    Inherits FRM_COM01_001

    Partial Private Structure typBgKousinInfo

        Public Sub Initialize()
            TaskType = bgKousinType.Empty
            MntYmd = ""
            ' The result starts as Err, so a record that no task ever completes still reads as
            ' failed rather than Ok.
            Result = bgKousinResult.Err
            ErrMsg = ""
            SaiWrnMsg = ""
            DenNoMsg = ""
            ' A focus row and column of -1, with no control, mean there is no cell or control to
            ' move focus to.
            FocusRow = -1
            FocusCol = -1
            FocusCtl = Nothing
        End Sub
    End Structure

    Private Structure typBgKickInfo
        Public TaskType As bgKickType
        Public TargetPgId As String
        Public ExeFullPath As String
        Public ExeCmdLine As String
        Public IsEntryOk As Boolean
        Public IsKickOk As Boolean
        Public ErrMsg As String

        ''' <summary>
        ''' Both flags start False, so entry and kick count as succeeded only after a task sets
        ''' them.
        ''' </summary>
        Public Sub Initialize()
            TaskType = bgKickType.Empty
            TargetPgId = ""
            ExeFullPath = ""
            ExeCmdLine = ""
            IsEntryOk = False
            IsKickOk = False
            ErrMsg = ""
        End Sub
    End Structure

    ''' <summary>
    ''' The sender is passed ByRef, so a handler can replace the object the caller holds.
    ''' </summary>
    Public Delegate Sub AfterBgwKickEventHandler(ByRef sender As Object)
    Public Delegate Sub AfterBgwKousinEventHandler(ByRef sender As Object)

    Private Enum MyMode
        InitErr = 0
        Add_1 = 1
        Edit_1 = 2
        Delete_1 = 3
        Add_2 = 4
        Edit_2 = 5
        Delete_2 = 6
    End Enum

    Private Enum bgKickResult
        Ok = 0
        Err = 1
    End Enum

    Private Enum bgKickType
        Empty = 0
        KickKizaiLst = 1
        KickYoteiLst = 2
        KickNhnLst = 3
        Mst_NoWait = 4
        WaitTargetPgClose = 5
        WaitTargetPgClose_Sumi = 6
    End Enum

    Private Enum bgKousinResult
        Ok = 0
        Warikomi = 1
        Err = 2
    End Enum

    Private Enum bgKousinType
        Empty = 0
        DataInsert = 1
        DataUpdate = 2
        DataUpdate_IkkatuZei = 3
        DataDelete = 4
        DataDelete_IkkatuZei = 5
    End Enum

    ''' <summary>
    ''' The values 0 to 4 are used as list positions in the tax-processing combo, so their order
    ''' must match the order of its items.
    ''' </summary>
    Private Enum enmCboTaxProcFlLstIdx
        SeiqSoto = 0
        DenSoto = 1
        DenMeisaiSoto = 2
        GyoSoto = 3
        Nasi = 4
    End Enum

    Private Enum fldId
        DelChk = 0
        DENKU_RM = 1
        SYUKKA_RM = 2
        HIN_CD = 3
        HIN_NM1 = 4
        KIKAKU = 5
        SOUKO_RM = 6
        SUR = 7
        TANI_NM = 8
        HIN_SYU_RM = 9
        KIKAN_FROM = 10
        Kikan_Between = 11
        KIKAN_TO = 12
        HAIT_KBN_NM = 13
        OFF_YMD_Btn = 14
        TUKISU = 15
        NISSU = 16
        GENTANKA = 17
        GENKA = 18
        TANKA = 19
        KIN = 20
        KIHON_GENTANKA = 21
        KIHON_GENKA = 22
        KIHON_TANKA = 23
        KIHON_KIN = 24
        HOSYO_GENTANKA = 25
        HOSYO_GENKA = 26
        HOSYO_TANKA = 27
        HOSYO_KIN = 28
        SIRSK_RM = 29
        BIKOU = 30
        CHECK_MK = 31
        HenkSumi = 32
        KAZEI_RM = 33
        HOSYO_KAZEI_RM = 34
        HOSYO_KIKAN_FROM = 35
        HosyoKikan_Between = 36
        HOSYO_KIKAN_TO = 37
        HOSYO_NISSU = 38
        KirikaeYmd_addOffYmd = 39
        OutouYmd_addOffYmd = 40
        ODOMETER_START = 41
        ODOMETER_END = 42
        GYO_ZEI = 43
        KIHON_GYO_ZEI = 44
        HOSYO_GYO_ZEI = 45
        ''' <summary>
        ''' The visible fields are 0 to 45, so Count_Dsp is their count, 46; SpdHideFldLstIdx shares
        ''' that value as the first index past them, and Count_All, 47, counts one more.
        ''' </summary>
        Count_Dsp = 46
        SpdHideFldLstIdx = 46
        Count_All = 47
    End Enum

    Private Structure typKengen
        Public Syokai As Boolean
        Public Add As Boolean
        Public Edit As Boolean
        Public Delete As Boolean
    End Structure

    Private Structure typZaikoChecked
        Public SOUKO_CD As String
        Public SOUKO_RM As String
        Public HIN_CD As String
        Public KANRI_NO As String
    End Structure

End Class

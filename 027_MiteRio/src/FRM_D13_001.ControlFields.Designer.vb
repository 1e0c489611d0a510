Partial Class FRM_D13_001
    Inherits MiteRio.FRM_COM01_001

    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents grpJoken As System.Windows.Forms.GroupBox
    Friend WithEvents pnlJoken As System.Windows.Forms.Panel
    Friend WithEvents lblHenkYmd_Title As System.Windows.Forms.Label
    Friend WithEvents pnlSetumei As System.Windows.Forms.Panel
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents grpDenpyo As System.Windows.Forms.GroupBox
    Friend WithEvents pnlDenpyo_Footer As System.Windows.Forms.Panel
    Friend WithEvents bgwKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlDenpyo_Spd As System.Windows.Forms.Panel
    Friend WithEvents spd1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents bgwKick_NoWait As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblToksk_Title As System.Windows.Forms.Label
    Friend WithEvents chkHenkZanOnly As MiteRio.Ctl_ColorCheck
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents pnlDenpyo_Header As System.Windows.Forms.Panel
    Friend WithEvents btnAllHenkyak As System.Windows.Forms.Button
    Friend WithEvents btnAllClear As System.Windows.Forms.Button
    Friend WithEvents lblHenkYmd_Between As System.Windows.Forms.Label
    Friend WithEvents txtStartYmd_To As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtStartYmd_Fr As MiteRio.Ctl_GcColorDate
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents lblHenkTanRm As System.Windows.Forms.Label
    Friend WithEvents txtHenkTanCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblTanHenk_Title As System.Windows.Forms.Label
    Friend WithEvents lblTokskRm As System.Windows.Forms.Label
    Friend WithEvents txtTokskCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblHinRm As System.Windows.Forms.Label
    Friend WithEvents txtHinCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblHin_Title As System.Windows.Forms.Label
    Friend WithEvents txtEditorYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtEditorNum As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents spd2 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd2_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents txtEditorTime As MiteRio.Ctl_GcColorDate_NoFormat
    Friend WithEvents chkSokudenHenk As MiteRio.Ctl_ColorCheck
    Friend WithEvents txtJyuNo As MiteRio.Ctl_GcColorText
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblJyuNo_Title As System.Windows.Forms.Label
End Class

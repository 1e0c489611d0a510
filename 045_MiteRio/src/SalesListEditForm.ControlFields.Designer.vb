Partial Class SalesListEditForm
    Inherits BaseEditForm

    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents grpJoken As System.Windows.Forms.GroupBox
    Friend WithEvents pnlJoken As System.Windows.Forms.Panel
    Friend WithEvents lblHenkYmd_Title As System.Windows.Forms.Label
    Friend WithEvents pnlSetumei As System.Windows.Forms.Panel
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents grpDenpyo As System.Windows.Forms.GroupBox
    Friend WithEvents bgwKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlDenpyo_Spd As System.Windows.Forms.Panel
    Friend WithEvents Spread As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents bgwKick_NoWait As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblToksk_Title As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents txtSimeYmd As Ctl_GcColorDate
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents lblTokskRm As System.Windows.Forms.Label
    Friend WithEvents txtTokskCd As Ctl_GcCdBox
    Friend WithEvents txtEditorYmd As Ctl_GcColorDate
    Friend WithEvents txtEditorNum As Ctl_GcColorNum
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtEditorTime As Ctl_GcColorDate_NoFormat
    Friend WithEvents OrderNo As Ctl_GcColorText
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblJyuNo_Title As System.Windows.Forms.Label
    Friend WithEvents txtEditorStr_Cd As Ctl_GcColorText
    Friend WithEvents DropDownButton6 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtEditorStr_Nm As Ctl_GcColorText
    Friend WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents bgwKick_NoWait2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BranchCombo As Ctl_GcColorCombo
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtHaitTime As Ctl_GcColorDate_NoFormat
    Friend WithEvents cboEditor_KanriNo As Ctl_GcColorCombo
    Friend WithEvents cboEditor As Ctl_GcColorCombo
    Friend WithEvents GcDateTimeValidator1 As GrapeCity.Win.Editors.GcDateTimeValidator
    Friend WithEvents btnEditor As System.Windows.Forms.Button
    Friend WithEvents txtHenkYmd As Ctl_GcColorDate
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class

Partial Class FRM_M52_001
    Inherits FRM_COM01_001

    Friend WithEvents DropDownButton34 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents pnlTab1 As Panel
    Friend WithEvents Label58 As Label
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents pnlTab2 As Panel
    Friend WithEvents Label59 As Label
    Friend WithEvents Label60 As Label
    Friend WithEvents Label62 As Label
    Friend WithEvents DropDownButton50 As GrapeCity.Win.Editors.DropDownButton
End Class

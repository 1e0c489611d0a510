Partial Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    Friend WithEvents lblHinRm_Accessory_2 As Label
    Friend WithEvents lblHinRm_Accessory_1 As Label
    Friend WithEvents Label57 As Label
    Friend WithEvents Label56 As Label
    Friend WithEvents Label52 As Label
    Friend WithEvents Label49 As Label
    Friend WithEvents Label47 As Label
    Friend WithEvents Label46 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents Label42 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents Label40 As Label
    Friend WithEvents Label61 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents Label63 As Label
    Friend WithEvents Label68 As Label
    Friend WithEvents Label66 As Label
End Class

Partial Class FRM_M52_001
    Inherits FRM_COM01_001

    Friend WithEvents pnlKobetu4_Kamoku As Panel
    Friend WithEvents Label55 As Label
    Friend WithEvents Label53 As Label
    Friend WithEvents lblSyokeihiTitle As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents pnlTab3 As Panel
    Friend WithEvents lblHinRm_Accessory_10 As Label
    Friend WithEvents lblHinRm_Accessory_9 As Label
    Friend WithEvents lblHinRm_Accessory_8 As Label
    Friend WithEvents lblHinRm_Accessory_7 As Label
    Friend WithEvents lblHinRm_Accessory_6 As Label
    Friend WithEvents lblHinRm_Accessory_5 As Label
    Friend WithEvents lblHinRm_Accessory_4 As Label
    Friend WithEvents lblHinRm_Accessory_3 As Label
End Class

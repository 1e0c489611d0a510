Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields.Behaviors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents lblHinBnr1Title As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents lblSirskRm As System.Windows.Forms.Label
End Class

Partial Class FRM_D11_001
    Inherits FRM_COM01_001

    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
End Class

Partial Class RepairDetailForm
    Inherits System.Windows.Forms.Form

End Class

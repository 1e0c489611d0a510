Partial Class frmSysMenu
    Inherits System.Windows.Forms.Form

    Friend WithEvents LinkLabel23 As LinkLabel
    Friend WithEvents LinkLabel25 As LinkLabel
    Friend WithEvents LinkLabel26 As LinkLabel
    Friend WithEvents LinkLabel27 As LinkLabel
    Friend WithEvents LinkLabel28 As LinkLabel
    Friend WithEvents LinkLabel32 As LinkLabel
    Friend WithEvents LinkLabel31 As LinkLabel
    Friend WithEvents LinkLabel43 As LinkLabel
    Friend WithEvents LinkLabel42 As LinkLabel
    Friend WithEvents LinkLabel39 As LinkLabel
    Friend WithEvents LinkLabel4 As LinkLabel
    Friend WithEvents LinkLabel33 As LinkLabel
    Friend WithEvents LinkLabel8 As LinkLabel
    Friend WithEvents LinkLabel29 As LinkLabel
    Friend WithEvents LinkLabel44 As LinkLabel
    Friend WithEvents LinkLabel36 As LinkLabel
    Friend WithEvents 帳票ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 売上管理帳票ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 仕入管理帳票ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 在庫管理帳票ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Button8 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents Button9 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents btnRenDoc As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button20 As Button
    Friend WithEvents Button15 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents btnSeqDoc As Button
    Friend WithEvents Button14 As Button
    Friend WithEvents pnlfoot As Panel
    Friend WithEvents btnEnd As Button
    Friend WithEvents pnlMenu As Panel
    Friend WithEvents pnlflowMenu As FlowLayoutPanel
    Friend WithEvents btnMenuRen As Button
    Friend WithEvents btnMenuSeq As Button
    Friend WithEvents btnMenuSir As Button
    Friend WithEvents btnMenuZai As Button
End Class

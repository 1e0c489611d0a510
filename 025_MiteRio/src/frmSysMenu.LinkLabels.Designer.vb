Partial Class frmSysMenu
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button81 As Button
    Friend WithEvents Button112 As Button
    Friend WithEvents Button111 As Button
    Friend WithEvents TabPage8 As TabPage
    Friend WithEvents pnlGyomu As Panel
    Friend WithEvents menuItemAutoUpdate As ToolStripMenuItem
    Friend WithEvents Button135 As Button
    Friend WithEvents lblCloudMsg As Label
    Friend WithEvents Button157 As Button
    Friend WithEvents menuItemInsKaisya As ToolStripMenuItem
    Friend WithEvents menuItemDelKaisya As ToolStripMenuItem
    Friend WithEvents Button161 As Button
    Friend WithEvents Button166 As Button
    Friend WithEvents Button165 As Button
    Friend WithEvents LinkLabel30 As LinkLabel
    Friend WithEvents LinkLabel21 As LinkLabel
    Friend WithEvents LinkLabel24 As LinkLabel
    Friend WithEvents LinkLabel40 As LinkLabel
    Friend WithEvents LinkLabel41 As LinkLabel
    Friend WithEvents LinkLabel46 As LinkLabel
    Friend WithEvents LinkLabel47 As LinkLabel
    Friend WithEvents LinkLabel48 As LinkLabel
    Friend WithEvents LinkLabel50 As LinkLabel
    Friend WithEvents LinkLabel52 As LinkLabel
    Friend WithEvents LinkLabel6 As LinkLabel
    Friend WithEvents LinkLabel15 As LinkLabel
    Friend WithEvents LinkLabel14 As LinkLabel
    Friend WithEvents LinkLabel17 As LinkLabel
    Friend WithEvents LinkLabel54 As LinkLabel
    Friend WithEvents LinkLabel5 As LinkLabel
    Friend WithEvents LinkLabel9 As LinkLabel
    Friend WithEvents LinkLabel35 As LinkLabel
    Friend WithEvents LinkLabel37 As LinkLabel
    Friend WithEvents LinkLabel38 As LinkLabel
    Friend WithEvents LinkLabel53 As LinkLabel
    Friend WithEvents pnlSir As Panel
    Friend WithEvents LinkLabel22 As LinkLabel
End Class

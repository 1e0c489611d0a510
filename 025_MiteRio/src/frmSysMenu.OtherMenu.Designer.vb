Partial Class frmSysMenu
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStrip_LZ13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LZ12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_LZ31 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LS01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LS03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LS04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_LS21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LS30 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LS31 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_LS33 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_LS34 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_F51 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip_LZ03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem_LornefenSupport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button30 As System.Windows.Forms.Button
    Friend WithEvents Button37 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel10 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel7 As System.Windows.Forms.LinkLabel
    Friend WithEvents ToolStripMenuItem_FAQ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuItemLicense As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblSelfUserID As System.Windows.Forms.Label
    Friend WithEvents menuItemDelDenData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button46 As System.Windows.Forms.Button
    Friend WithEvents menuItemOpelog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button55 As System.Windows.Forms.Button
    Friend WithEvents オプションToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_OP_WebReport As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents ToolStrip_F92 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip_F93 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button11 As System.Windows.Forms.Button
End Class

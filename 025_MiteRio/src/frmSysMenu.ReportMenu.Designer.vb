Partial Class frmSysMenu
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button54 As Button
    Friend WithEvents マニュアルToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_GyomuManual As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_SousaManual As ToolStripMenuItem
    Friend WithEvents Panel5 As Panel
    Friend WithEvents ToolStrip_LG05 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LG03 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LG02 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LG01 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LG04 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LG07 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LU05 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LG08 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LZ15 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LZ16 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LG10 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LG06 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LU11 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LU14 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LU02 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LU20 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LU21 As ToolStripMenuItem
    Friend WithEvents 仕入管理帳票ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents Button13 As Button
    Friend WithEvents ToolStrip_LU03 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LU06 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStrip_LU01 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ToolStrip_LU19 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LU30 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LU31 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LU53 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LU52 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LU22 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents ToolStrip_LU41 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LU42 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LU61 As ToolStripMenuItem
    Friend WithEvents ToolStrip_LZ01 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents ToolStrip_LZ11 As ToolStripMenuItem
End Class

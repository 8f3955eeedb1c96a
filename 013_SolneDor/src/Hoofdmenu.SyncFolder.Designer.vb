Partial Class Hoofdmenu
    Inherits System.Windows.Forms.Form

    Friend WithEvents SyncFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class

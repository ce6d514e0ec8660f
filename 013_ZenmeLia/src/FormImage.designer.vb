Partial Class FormImage
    Inherits System.Windows.Forms.Form

    Friend WithEvents panelFile As System.Windows.Forms.Panel
    Friend WithEvents picFile As System.Windows.Forms.PictureBox
    Friend WithEvents panelPCB As System.Windows.Forms.Panel
    Friend WithEvents picPCB As System.Windows.Forms.PictureBox
    Friend WithEvents btnOpenImgFile As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ContextMenuImage As System.Windows.Forms.ContextMenu
    Friend WithEvents btnZoomIn As System.Windows.Forms.Button
    Friend WithEvents btnZoomOut As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents tabLiveCamera As System.Windows.Forms.TabPage
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmLiveCamera As System.Windows.Forms.ContextMenu
End Class

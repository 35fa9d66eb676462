Partial Class ᡂ
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ᥔ As System.Windows.Forms.ListBox
    Friend WithEvents ᣝᙂ As System.Windows.Forms.ProgressBar
    Friend WithEvents ᣢᙂ As System.Windows.Forms.ImageList
    Friend WithEvents ᥠ As System.Windows.Forms.WebBrowser
End Class

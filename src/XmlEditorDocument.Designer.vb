Partial Class ᡂ
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ᣓᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣔᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣕᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣖᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents azr As System.Windows.Forms.MenuItem
    Friend WithEvents azs As System.Windows.Forms.MenuItem
    Friend WithEvents azt As System.Windows.Forms.MenuItem
    Friend WithEvents azu As System.Windows.Forms.MenuItem
    Friend WithEvents azv As System.Windows.Forms.MenuItem
    Friend WithEvents azw As System.Windows.Forms.MenuItem
    Friend WithEvents ᢰᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᢱᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᢲᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣵᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣃᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣄᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣅᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣆᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣇᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣈᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣉᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣊᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣋᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣘᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣎᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣏᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents azx As System.Windows.Forms.MenuItem
    Friend WithEvents ឰᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ឤᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣀᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣗᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣚᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣳᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᢙ As System.Windows.Forms.PictureBox
    Friend WithEvents ᢢ As System.Windows.Forms.PictureBox
    Friend WithEvents ᢨ As System.Windows.Forms.PictureBox
    Friend WithEvents ᣔ As System.Windows.Forms.PictureBox
    Friend WithEvents ᣈ As System.Windows.Forms.PictureBox
    Friend WithEvents ᣠ As System.Windows.Forms.PictureBox
    Friend WithEvents ᣚ As System.Windows.Forms.PictureBox
    Friend WithEvents ᣦ As System.Windows.Forms.PictureBox
    Friend WithEvents ᣬ As System.Windows.Forms.PictureBox
    Friend WithEvents azy As System.Windows.Forms.PictureBox
    Friend WithEvents ᡒ As System.Windows.Forms.PictureBox
End Class

' Declares, as one part of a Windows Forms UserControl, the picture boxes, panels, list box and
' menu items the control works with, each kept as a Friend WithEvents field so code in the class
' can handle their events through Handles clauses.
Partial Public Class ᡂ
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' WithEvents means assigning another control to the field moves any Handles-bound handlers
    ''' onto that instance, and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents azj As System.Windows.Forms.PictureBox
    Friend WithEvents ᡰ As System.Windows.Forms.PictureBox
    Friend WithEvents ᣎ As System.Windows.Forms.PictureBox
    Friend WithEvents ᢄ As System.Windows.Forms.PictureBox
    Friend WithEvents ᡘ As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Like every field here, this panel is Nothing until something assigns it, so reading its
    ''' members earlier throws a NullReferenceException.
    ''' </summary>
    Friend WithEvents ᣠᙂ As System.Windows.Forms.Panel
    Friend WithEvents ᣟᙂ As System.Windows.Forms.Panel
    Friend WithEvents ᤄᙂ As System.Windows.Forms.Panel
    Friend WithEvents ᡄ As System.Windows.Forms.Panel
    Friend WithEvents ᣰᙂ As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The list box keeps its entries in Items and raises SelectedIndexChanged when the selection
    ''' moves, which a Handles clause on this field can catch.
    ''' </summary>
    Friend WithEvents ᙒᙂ As System.Windows.Forms.ListBox
    Friend WithEvents ᣭᙂ As System.Windows.Forms.Panel
    Friend WithEvents ᣮᙂ As System.Windows.Forms.Panel
    Friend WithEvents ᣯᙂ As System.Windows.Forms.Panel
    Friend WithEvents ᣤᙂ As System.Windows.Forms.Panel
    Friend WithEvents ᣥᙂ As System.Windows.Forms.Panel
    Friend WithEvents ᣦᙂ As System.Windows.Forms.Panel
    Friend WithEvents ᣧᙂ As System.Windows.Forms.Panel
    ''' <summary>
    ''' Friend makes the field reachable from any code in the same assembly, not only from this
    ''' class.
    ''' </summary>
    Friend WithEvents ᤘ As System.Windows.Forms.PictureBox
    Friend WithEvents ᤆ As System.Windows.Forms.PictureBox
    Friend WithEvents azk As System.Windows.Forms.PictureBox
    Friend WithEvents ᤒ As System.Windows.Forms.PictureBox
    Friend WithEvents ᤀ As System.Windows.Forms.PictureBox
    Friend WithEvents azl As System.Windows.Forms.PictureBox
    Friend WithEvents ᤞ As System.Windows.Forms.PictureBox
    Friend WithEvents ᣨᙂ As System.Windows.Forms.Panel
    Friend WithEvents ᣩᙂ As System.Windows.Forms.Panel
    Friend WithEvents ᣪᙂ As System.Windows.Forms.Panel
    Friend WithEvents ᣫᙂ As System.Windows.Forms.Panel
    Friend WithEvents ᣬᙂ As System.Windows.Forms.Panel
    Friend WithEvents ᣣᙂ As System.Windows.Forms.Panel
    ''' <summary>
    ''' MenuItem belongs to the MainMenu and ContextMenu API rather than ToolStrip; each item raises
    ''' Click and Popup, and holds its sub-items in its MenuItems collection.
    ''' </summary>
    Friend WithEvents azm As System.Windows.Forms.MenuItem
    Friend WithEvents ងᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᙚᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents azn As System.Windows.Forms.MenuItem
    Friend WithEvents ᝆᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᝤᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᙠᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents azo As System.Windows.Forms.MenuItem
    Friend WithEvents ᝀᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᝪᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᙦᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents azp As System.Windows.Forms.MenuItem
    Friend WithEvents ᙬᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᝰᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᙲᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ដᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ពᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣛᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ឞᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ឪᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents azq As System.Windows.Forms.MenuItem
    Friend WithEvents ᣂᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣍᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣑᙂ As System.Windows.Forms.MenuItem
    Friend WithEvents ᣒᙂ As System.Windows.Forms.MenuItem

End Class

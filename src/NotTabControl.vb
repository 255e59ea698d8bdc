''' <summary>
''' Page host of the options dialog. The pages are chosen from the tree, so the designer shrinks the
''' tabs to 1 px and draws them itself.
''' </summary>
Public Class NotTabControl
    Inherits System.Windows.Forms.TabControl
End Class

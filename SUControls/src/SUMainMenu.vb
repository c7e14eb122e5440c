Imports System.Windows.Forms

''' <summary>The menu bar of the framework's main windows (its entries are SUMenu items).</summary>
Public Class SUMainMenu
    Inherits MenuStrip
End Class

''' <summary>A separator line between the entries of a menu.</summary>
Public Class SUMenuSeparator
    Inherits VBLibrary.VB6MenuSeparator
End Class

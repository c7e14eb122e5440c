' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>VB6 Menu: a menu item with its Caption and help topic; Checked, Enabled, Visible, Tag
''' and Click are the item's own.</summary>
Public Class VB6Menu
    Inherits ToolStripMenuItem

    Public Property HelpContextID As Integer

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property
End Class

''' <summary>A VB6 menu's separator line.</summary>
Public Class VB6MenuSeparator
    Inherits ToolStripSeparator
End Class

' Declares five TabPage fields numbered 7 to 11 for this partial form, each followed by an SUFrame
' field with the same number.
Imports System.Windows.Forms
Imports VBLibrary
Imports SULibrary.RegeditWindows
Imports SULibrary.Utils.All
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel.Design
Imports Torravo.GP.BindingSourceExtensions

Partial Friend Class frmSiprevVerbas
    Inherits frmBase

    ''' <summary>
    ''' Being WithEvents, these fields let methods of the form handle their controls' events through
    ''' Handles clauses, and being Public, they are reachable from outside the form.
    ''' </summary>
    Public WithEvents picTabs_TabPage7 As System.Windows.Forms.TabPage
    Public WithEvents Frame7 As SUControls.SUFrame
    Public WithEvents picTabs_TabPage8 As System.Windows.Forms.TabPage
    Public WithEvents Frame8 As SUControls.SUFrame
    Public WithEvents picTabs_TabPage9 As System.Windows.Forms.TabPage
    Public WithEvents Frame9 As SUControls.SUFrame
    Public WithEvents picTabs_TabPage10 As System.Windows.Forms.TabPage
    Public WithEvents Frame10 As SUControls.SUFrame
    Public WithEvents picTabs_TabPage11 As System.Windows.Forms.TabPage
    Public WithEvents Frame11 As SUControls.SUFrame

End Class

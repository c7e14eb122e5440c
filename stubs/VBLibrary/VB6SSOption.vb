' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>VB6 OptionButton: Value is whether it is chosen.</summary>
<VB6Object("VB.OptionButton")>
Public Class VB6OptionButton
    Inherits RadioButton

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Value As Boolean
        Get
            Return Checked
        End Get
        Set(value As Boolean)
            Checked = value
        End Set
    End Property
End Class

''' <summary>The 3D option button (SSOption): an option button whose picture stands where
''' PictureAlignment says; Validate is raised before the focus leaves.</summary>
Public Class VB6SSOption
    Inherits VB6OptionButton

    Private _alinhamento As Threed.Constants_PictureAlignment = Threed.Constants_PictureAlignment.vb3dCenter

    ''' <summary>VB6 Validate: Cancel keeps the focus here.</summary>
    Public Event Validate(ByRef Cancel As Boolean)

    ''' <summary>Where the picture stands (the 3D controls' left/right/centre and top/middle/bottom).</summary>
    Public Property PictureAlignment As Threed.Constants_PictureAlignment
        Get
            Return _alinhamento
        End Get
        Set(value As Threed.Constants_PictureAlignment)
            _alinhamento = value
            ' Values 0-8: left, right, centre (three each) by top, middle, bottom.
            Dim n = CInt(value)
            ImageAlign = CType({1, 16, 256}(n Mod 3) * {1, 4, 2}(n \ 3), ContentAlignment)
        End Set
    End Property

    Protected Overrides Sub OnValidating(e As CancelEventArgs)
        Dim cancela = e.Cancel
        RaiseEvent Validate(cancela)
        e.Cancel = cancela
        MyBase.OnValidating(e)
    End Sub
End Class

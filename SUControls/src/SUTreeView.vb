' Gives a tree control VB6-style events and twips sizes. The WinForms double-click, key-down and
' mouse-down are raised again as VB6-style events, with key and shift codes, mouse button codes
' and coordinates in twips. Top, Width and Height read in twips and convert back to pixels when
' set. The ImageList setter passes the wrapper's inner list to the base tree, so the nodes'
' pictures follow the wrapper.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>The framework's tree (a VB6 TreeView): the VB6 Nodes collection and node events
''' come from VB6TreeView; this adds the help topic, an SUImageList for the node pictures, VB6
''' keys and mouse (KeyCode/Shift, Button/Shift/x/y in twips), DblClick and twips geometry.</summary>
Public Class SUTreeView
    Inherits VB6TreeView

    Private _imageList As SUImageList

    Public Event DblClick()
    Public Shadows Event KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
    Public Shadows Event MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)

    Public Property HelpContextID As Integer

    ''' <summary>The pictures the nodes name by index or key.</summary>
    Public Shadows Property ImageList As SUImageList
        Get
            Return _imageList
        End Get
        Set(value As SUImageList)
            _imageList = value
            ' A Nothing wrapper clears the base tree's list instead of dereferencing it.
            MyBase.ImageList = If(value Is Nothing, Nothing, value.ImageList)
        End Set
    End Property

    Protected Overrides Sub OnDoubleClick(e As EventArgs)
        MyBase.OnDoubleClick(e)
        RaiseEvent DblClick()
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        Dim codigo As Short = CShort(e.KeyCode), shift = SUCommandButton.Shift6()
        ' KeyCode is passed ByRef so a handler can rewrite or cancel the key.
        RaiseEvent KeyDown(codigo, shift)
        ' A handler that sets KeyCode to 0 swallows the key: it is marked handled and suppressed
        ' before the base processes it.
        If codigo = 0 Then e.Handled = True : e.SuppressKeyPress = True
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        ' The base runs first, so the tree's own click handling is done before handlers see the
        ' event.
        MyBase.OnMouseDown(e)
        Dim b = SUCommandButton.Botao6(e.Button), s = SUCommandButton.Shift6(), x = VB6Support.PixelsToTwipsX(e.X), y = VB6Support.PixelsToTwipsY(e.Y)
        ' Changes handlers make to the ByRef arguments are not read back.
        RaiseEvent MouseDown(b, s, x, y)
    End Sub

    ''' <summary>
    ''' Hidden from the designer so twips values are never serialized in place of the base's pixel
    ''' size.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Top As Single
        Get
            Return VB6Support.PixelsToTwipsY(MyBase.Top)
        End Get
        Set(value As Single)
            MyBase.Top = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Width As Single
        Get
            Return VB6Support.PixelsToTwipsX(MyBase.Width)
        End Get
        Set(value As Single)
            MyBase.Width = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Height As Single
        Get
            Return VB6Support.PixelsToTwipsY(MyBase.Height)
        End Get
        Set(value As Single)
            MyBase.Height = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property
End Class

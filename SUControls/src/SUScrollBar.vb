' Wraps the Windows Forms vertical and horizontal scroll bars as VB6 scroll bars. Both raise
' Change after every value change and shadow Left in twips, the vertical one also Top, Width and
' Height. Both read and write Max through the shared SUBarras module, which works it out from
' Maximum and LargeChange. Max is hidden from the designer, so Maximum is what gets stored.
' Because of that, changing LargeChange after setting Max moves the largest reachable Value.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>VB6 vertical scroll bar: Max is the largest Value the user reaches (the Windows
''' Forms Maximum less a page), Change is raised whenever Value changes; Left/Top/Width/Height
''' are in twips.</summary>
Public Class SUVScrollBar
    Inherits VScrollBar

    Public Event Change()
    Public Property HelpContextID As Integer

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Max As Integer
        Get
            ' Max is worked out afresh on each read; no field holds it.
            Return SUBarras.MaxBarra(Me)
        End Get
        Set(value As Integer)
            ' The result depends on the LargeChange in force at this moment.
            SUBarras.DefineMaxBarra(Me, value)
        End Set
    End Property

    Protected Overrides Sub OnValueChanged(e As EventArgs)
        MyBase.OnValueChanged(e)
        ' Raised after the base call, so ValueChanged listeners run first. It fires whether the
        ' user scrolls or code sets Value.
        RaiseEvent Change()
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single
        Get
            Return VB6Support.PixelsToTwipsX(MyBase.Left)
        End Get
        Set(value As Single)
            ' Twips are turned into whole pixels, so reading Left back can differ slightly from
            ' the value set.
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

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

''' <summary>VB6 horizontal scroll bar (as SUVScrollBar, across).</summary>
Public Class SUHScrollBar
    Inherits HScrollBar

    Public Event Change()

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Max As Integer
        Get
            Return SUBarras.MaxBarra(Me)
        End Get
        Set(value As Integer)
            SUBarras.DefineMaxBarra(Me, value)
        End Set
    End Property

    Protected Overrides Sub OnValueChanged(e As EventArgs)
        MyBase.OnValueChanged(e)
        RaiseEvent Change()
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single
        Get
            Return VB6Support.PixelsToTwipsX(MyBase.Left)
        End Get
        Set(value As Single)
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property
End Class

''' <summary>VB6's Max over a Windows Forms scroll bar, whose Value stops a page (LargeChange)
''' short of Maximum.</summary>
Friend Module SUBarras
    ''' <summary>
    ''' With Minimum 0, Maximum 109 and LargeChange 10, the result is 109 - 10 + 1 = 100. When
    ''' LargeChange is larger than the range, the result is held at Minimum.
    ''' </summary>
    Friend Function MaxBarra(ByVal barra As ScrollBar) As Integer
        Return Math.Max(barra.Minimum, barra.Maximum - barra.LargeChange + 1)
    End Function

    Friend Sub DefineMaxBarra(ByVal barra As ScrollBar, ByVal valor As Integer)
        ' Minimum is lowered first so the range still takes in valor. With valor 100 and
        ' LargeChange 10, Maximum becomes 109, and MaxBarra then gives back 100.
        If valor < barra.Minimum Then barra.Minimum = valor
        barra.Maximum = valor + barra.LargeChange - 1
    End Sub
End Module

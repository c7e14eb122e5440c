' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>VB6 SSTab: a tabbed panel (its pages as a TabControl's).</summary>
Public Class VB6SSTab
    Inherits TabControl
End Class

''' <summary>VB6 PictureBox as a container: ActiveControl is the control inside it that has the focus.</summary>
Public Class VB6PictureBox
    Inherits PictureBox

    Public ReadOnly Property ActiveControl As Control
        Get
            Dim f = FindForm()
            Dim ativo = If(f Is Nothing, Nothing, f.ActiveControl)
            While TypeOf ativo Is ContainerControl AndAlso CType(ativo, ContainerControl).ActiveControl IsNot Nothing AndAlso Not Contains(ativo)
                ativo = CType(ativo, ContainerControl).ActiveControl
            End While
            Return If(ativo IsNot Nothing AndAlso Contains(ativo), ativo, Nothing)
        End Get
    End Property
End Class

''' <summary>VB6 Frame: a captioned frame holding controls; positions and sizes in twips.</summary>
<VB6Object("VB.Frame")>
Public Class VB6Frame
    Inherits GroupBox

    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single
        Get
            Return LeftTw(Me)
        End Get
        Set(value As Single)
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Top As Single
        Get
            Return TopTw(Me)
        End Get
        Set(value As Single)
            MyBase.Top = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Width As Single
        Get
            Return WidthTw(Me)
        End Get
        Set(value As Single)
            MyBase.Width = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Height As Single
        Get
            Return HeightTw(Me)
        End Get
        Set(value As Single)
            MyBase.Height = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property
End Class

' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>The 3D frame (SSFrame): a captioned group box whose background picture is drawn as
''' PictureBackgroundStyle says (as it is, tiled or stretched); Top in twips from code.</summary>
Public Class VB6SSFrame
    Inherits GroupBox

    Private _estiloFundo As Threed.Constants_PictureBackgroundStyle = Threed.Constants_PictureBackgroundStyle.ssPictureBackgroundNormal

    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Public Property PictureBackgroundStyle As Threed.Constants_PictureBackgroundStyle
        Get
            Return _estiloFundo
        End Get
        Set(value As Threed.Constants_PictureBackgroundStyle)
            _estiloFundo = value
            Select Case value
                Case Threed.Constants_PictureBackgroundStyle.ssPictureBackgroundTile : BackgroundImageLayout = ImageLayout.Tile
                Case Threed.Constants_PictureBackgroundStyle.ssStretch : BackgroundImageLayout = ImageLayout.Stretch
                Case Else : BackgroundImageLayout = ImageLayout.None
            End Select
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
End Class

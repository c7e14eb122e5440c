' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>The 3D frame (SSFrame): a VB6 frame whose background picture is drawn as
''' PictureBackgroundStyle says (as it is, tiled or stretched).</summary>
Public Class VB6SSFrame
    Inherits VB6Frame

    Private _estiloFundo As Threed.Constants_PictureBackgroundStyle = Threed.Constants_PictureBackgroundStyle.ssPictureBackgroundNormal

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
End Class

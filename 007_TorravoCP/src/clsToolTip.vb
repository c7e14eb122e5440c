Imports System.Windows.Forms

Public Class clsToolTip
    Inherits ToolTip

    ''' <summary>
    ''' Delays are in milliseconds: shown 1 s after hover, kept for 30 s, 0.5 s between
    ''' controls, even while the form is inactive.
    ''' </summary>
    Public Sub New()
        Me.AutoPopDelay = 30000
        Me.InitialDelay = 1000
        Me.ReshowDelay = 500
        Me.ShowAlways = True
    End Sub

    Public Sub AtribuirTexto(crtl As Control, textoToolTip As String)
        ' Set up the ToolTip text for the object.
        Me.SetToolTip(crtl, textoToolTip)
    End Sub

End Class

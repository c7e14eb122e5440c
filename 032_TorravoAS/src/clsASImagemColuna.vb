''' <summary>
''' Pairs a small integer code with the image and optional tooltip to show for it in a column. All
''' three are fixed by the constructor and exposed read-only. Omitting tooltipText stores an empty
''' string, not Nothing.
''' </summary>
Public Class clsASImagemColuna

#Region "Propriedades Privadas"

    Private _Valor As Int16
    Private _Imagem As Drawing.Image
    Private _TooltipText As String

#End Region

#Region "Propriedades Públicas"

    Public Sub New(valor As Int16, imagem As Drawing.Image, Optional tooltipText As String = "")
        _Valor = valor
        _Imagem = imagem
        _TooltipText = tooltipText
    End Sub

    Public ReadOnly Property Valor As Int16
        Get
            Return _Valor
        End Get
    End Property

    Public ReadOnly Property Imagem As Drawing.Image
        Get
            Return _Imagem
        End Get
    End Property

    Public ReadOnly Property TooltipText As String
        Get
            Return _TooltipText
        End Get
    End Property

#End Region

End Class

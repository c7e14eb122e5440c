''' <summary>
''' Holds one physical target of an action as a unit-of-measure description and a quantity, and both
''' are kept as strings.
''' </summary>
Public Class MetaFisicaAcaoDTO

    Public Sub New()

    End Sub

    Public Sub New(ByVal dsUnidadeMedidade As String, ByVal qtdUnidadeMedida As String)
        Me.DESCRICAO_UNIDADE_MEDIDA = dsUnidadeMedidade
        ' The quantity is kept as text and is not parsed, so "1.500" is stored exactly as given.
        Me.QUANTIDADE_UNIDADE_MEDIDA = qtdUnidadeMedida
    End Sub

    Public Property DESCRICAO_UNIDADE_MEDIDA As String
    Public Property QUANTIDADE_UNIDADE_MEDIDA As String

End Class

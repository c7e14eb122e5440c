''' <summary>
''' Groups the Short codes CodigoOrgao, CodigoUnidade, CodigoUnidadeExecutora and
''' CodigoUnidadeGestora with free-text description, legislation and institutional classification
''' strings.
''' </summary>
Public Class OrgaoUnidadeViewModel

    Public Property CodigoOrgao As Short

    Public Property CodigoUnidade As Short

    Public Property CodigoUnidadeExecutora As Short

    Public Property Descricao As String

    Public Property CampoAtuacao As String

    Public Property Legislacao As String

    Public Property CodigoUnidadeGestora As Short

    Public Property ClassificacaoInstitucional As String

End Class

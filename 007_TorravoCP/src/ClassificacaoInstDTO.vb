''' <summary>
''' Plain data holder with public fields cdOrgao, cdUnidade, cdDepartamento, cdUnidadeGestora and
''' dtAlteracao.
''' </summary>
Public Class ClassificacaoInstDTO

    Public cdOrgao, cdUnidade, cdDepartamento As Short
    Public dtAlteracao As Date
    Public cdUnidadeGestora As Short

End Class

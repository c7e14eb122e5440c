' Holds a CP.FonteDestinacao together with a resource-source DTO and a detail DTO, and exposes
' each one through a read/write property over a private field. The constructor fills only the
' FonteDestinacao object. The other two properties stay Nothing until a caller assigns them, so
' code reading them must allow for that.
Imports Torravo.Dados.SQL

Public Class FonteDestinacaoNegocio

    Private glfFonteDestinacaoBase As CP.FonteDestinacao
    Private glfFonteRecurso As CP.FonteRecursoDTO
    Private glfDetalhamentoFonteRecurso As DetalhamentoFonteDTO

    ''' <summary>
    ''' Creating the base object here means FonteDestinacao is not Nothing right after construction,
    ''' although its setter can still replace it with Nothing.
    ''' </summary>
    Public Sub New()
        glfFonteDestinacaoBase = New CP.FonteDestinacao()
    End Sub

    Private Function Inicializar(parDataVigencia As Date) As Boolean
        Err.Raise(911, "FonteDestinacaoNegocio", "Método não implementado.")
    End Function

    Public Property FonteDestinacao() As CP.FonteDestinacao
        Get
            Return glfFonteDestinacaoBase
        End Get
        Set(ByVal value As CP.FonteDestinacao)
            glfFonteDestinacaoBase = value
        End Set
    End Property

    Public Property FonteRecurso() As CP.FonteRecursoDTO
        Get
            Return glfFonteRecurso
        End Get
        Set(ByVal value As CP.FonteRecursoDTO)
            glfFonteRecurso = value
        End Set
    End Property

    Public Property DetalhamentoFonteRecurso() As DetalhamentoFonteDTO
        Get
            Return glfDetalhamentoFonteRecurso
        End Get
        Set(ByVal value As DetalhamentoFonteDTO)
            glfDetalhamentoFonteRecurso = value
        End Set
    End Property

    Private Property FonteDestinacaoPai As FonteDestinacaoNegocio
        Get
            Err.Raise(911, "FonteDestinacaoNegocio", "Método não implementado.") : Return Nothing
        End Get
        Set(ByVal value As FonteDestinacaoNegocio)
            Err.Raise(911, "FonteDestinacaoNegocio", "Método não implementado.") : Return
        End Set
    End Property

End Class

''' <summary>
''' Builds the grid filter's option list from eight field codes, kept in the order shown;
''' IncluirFiltros creates the idCampo column on the first call and omits 4096 when
''' glbidUtilizaAplicacao is 0.
''' </summary>
Public Class ConfiguradorGridFiltrosCadastroOrdemCronologica : Inherits ConfiguradorGridFiltros

    Protected Overrides Function ObterOpcoes() As SULibrary.clsContainer
        Dim container As New SULibrary.clsContainer()

        IncluirFiltros(container, 4)

        IncluirFiltros(container, 256)

        IncluirFiltros(container, 131072)

        IncluirFiltros(container, 4096)

        IncluirFiltros(container, 9143)

        IncluirFiltros(container, 9081)

        IncluirFiltros(container, 9006)

        IncluirFiltros(container, 9083)
        Return container
    End Function
End Class

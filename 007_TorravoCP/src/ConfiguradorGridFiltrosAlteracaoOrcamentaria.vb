''' <summary>
''' Supplies the filter's option list as seven field codes, added in order through IncluirFiltros,
''' which drops the final 4096 entry when glbidUtilizaAplicacao is 0.
''' </summary>
Public Class ConfiguradorGridFiltrosAlteracaoOrcamentaria : Inherits ConfiguradorGridFiltros

    Protected Overrides Function ObterOpcoes() As SULibrary.clsContainer
        Dim container As New SULibrary.clsContainer()

        IncluirFiltros(container, 1048576)
        IncluirFiltros(container, 9123)
        IncluirFiltros(container, 9125)
        IncluirFiltros(container, 9010)
        IncluirFiltros(container, 9081)
        IncluirFiltros(container, 256)
        IncluirFiltros(container, 4096)
        Return container

    End Function

End Class

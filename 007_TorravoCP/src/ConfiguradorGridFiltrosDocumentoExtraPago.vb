''' <summary>
''' Builds the filter option list from five field codes; 65536 is added before 32768 here, and the
''' container's rows follow that insertion order.
''' </summary>
Public Class ConfiguradorGridFiltrosDocumentoExtraPago : Inherits ConfiguradorGridFiltros

    Protected Overrides Function ObterOpcoes() As SULibrary.clsContainer
        Dim container As New SULibrary.clsContainer()

        IncluirFiltros(container, 65536)
        IncluirFiltros(container, 32768)
        IncluirFiltros(container, 9136)
        IncluirFiltros(container, 9137)
        IncluirFiltros(container, 9131)

        Return container

    End Function

End Class

''' <summary>
''' Returns a container of three field codes, 32768, 65536 and 9136, which ConfigurarFiltro hands to
''' the filter as its options.
''' </summary>
Public Class ConfiguradorGridFiltrosDocumentoExtraPagar : Inherits ConfiguradorGridFiltros

    Protected Overrides Function ObterOpcoes() As SULibrary.clsContainer
        Dim container As New SULibrary.clsContainer()

        IncluirFiltros(container, 32768)
        IncluirFiltros(container, 65536)
        IncluirFiltros(container, 9136)

        Return container

    End Function

End Class

''' <summary>
''' Lists five field codes for the grid filter; 4096 is requested only when glbidUtilizaAplicacao is
''' nonzero, the same condition IncluirFiltros checks before inserting that code.
''' </summary>
Public Class ConfiguradorGridFiltrosControleRetencao : Inherits ConfiguradorGridFiltros

    Protected Overrides Function ObterOpcoes() As SULibrary.clsContainer
        Dim container As New SULibrary.clsContainer()

        IncluirFiltros(container, 256)

        If Not glbidUtilizaAplicacao = 0 Then
            IncluirFiltros(container, 4096)
        End If

        IncluirFiltros(container, 32768)
        IncluirFiltros(container, 65536)
        IncluirFiltros(container, 9136)

        Return container

    End Function

End Class

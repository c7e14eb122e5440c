''' <summary>
''' Returns the filter options as four field codes in order, with 4096 added only when
''' glbidUtilizaAplicacao is nonzero, the same test IncluirFiltros applies to that code.
''' </summary>
Public Class ConfiguradorGridFiltrosCronogramaDesembolso : Inherits ConfiguradorGridFiltros

    Protected Overrides Function ObterOpcoes() As SULibrary.clsContainer
        Dim container As New SULibrary.clsContainer()

        IncluirFiltros(container, 4)
        IncluirFiltros(container, 256)

        If Not glbidUtilizaAplicacao = 0 Then
            IncluirFiltros(container, 4096)
        End If

        IncluirFiltros(container, 16384)

        Return container

    End Function

End Class

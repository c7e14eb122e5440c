''' <summary>
''' Supplies four filter field codes, 256, 4096, 9010 and 1048576, in that order, with 4096 left out
''' by IncluirFiltros whenever glbidUtilizaAplicacao is 0.
''' </summary>
Public Class ConfiguradorGridFiltrosProgramacaoFinanceira : Inherits ConfiguradorGridFiltros

    Protected Overrides Function ObterOpcoes() As SULibrary.clsContainer
        Dim container As New SULibrary.clsContainer()

        IncluirFiltros(container, 256)

        If Not glbidUtilizaAplicacao = 0 Then
            IncluirFiltros(container, 4096)
        End If

        IncluirFiltros(container, 9010)
        IncluirFiltros(container, 1048576)

        Return container
    End Function
End Class

' Supplies this grid's filter options by overriding ObterOpcoes. A fresh SULibrary.clsContainer is
' given sixteen fixed codes through IncluirFiltros, with no condition, and then returned.
#Region "Imports"

Imports GARMETIX.Financeira.Aplicacao
imports GARMETIX.Financeira.Dominio
Imports SUControls
Imports GARMETIX.Financeira.Dominio.CP.Enumeracoes

#End Region

Public Class ConfiguradorGridFiltrosSaldoRestos
    Inherits ConfiguradorGridFiltros


#Region "Métodos Protegidos"

    ''' <summary>
    ''' Obtém as opções de paramtrização do grid.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ObterOpcoes() As SULibrary.clsContainer

        Dim lista As New SULibrary.clsContainer

        ' This is the longest unconditional list among these configurators. Codes 4, 256, 4096 and
        ' 65536 also appear in the Empenhos configurator, in the same relative order.
        IncluirFiltros(lista, 4)
        IncluirFiltros(lista, 9038)
        IncluirFiltros(lista, 9109)
        IncluirFiltros(lista, 32)
        IncluirFiltros(lista, 9108)
        IncluirFiltros(lista, 9151)
        IncluirFiltros(lista, 256)
        IncluirFiltros(lista, 4096)
        IncluirFiltros(lista, 65536)
        IncluirFiltros(lista, 9152)
        IncluirFiltros(lista, 9014)
        IncluirFiltros(lista, 9015)
        IncluirFiltros(lista, 9153)
        IncluirFiltros(lista, 9149)
        IncluirFiltros(lista, 9139)
        ' 9141 closes the list, as it does in SaldoReceita, while in PlanoContas it comes just
        ' before the final 9155.
        IncluirFiltros(lista, 9141)

        Return lista

    End Function

#End Region

End Class

' Fills this grid's filter options by overriding ObterOpcoes. A new SULibrary.clsContainer gets
' nine fixed codes through IncluirFiltros, with no branching, and is returned.
#Region "Imports"

Imports GARMETIX.Financeira.Aplicacao
imports GARMETIX.Financeira.Dominio
Imports SUControls
Imports GARMETIX.Financeira.Dominio.CP.Enumeracoes
Imports GARMETIX.Financeira.Aplicacao.CP
Imports GARMETIX.Financeira.Dados

#End Region

Public Class ConfiguradorGridFiltrosProjecaoDespesa
    Inherits ConfiguradorGridFiltros


#Region "Métodos Protegidos"

    ''' <summary>
    ''' Obtém as opções de paramtrização do grid.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ObterOpcoes() As SULibrary.clsContainer

        Dim lista As New SULibrary.clsContainer

        ' Six small codes come first, then 9081, then 256 and 4096. The Empenhos, SaldoReceita and
        ' SaldoRestos configurators also pass 256 and 4096.
        IncluirFiltros(lista, 2)
        IncluirFiltros(lista, 4)
        IncluirFiltros(lista, 8)
        IncluirFiltros(lista, 16)
        IncluirFiltros(lista, 32)
        IncluirFiltros(lista, 64)
        IncluirFiltros(lista, 9081)
        IncluirFiltros(lista, 256)
        IncluirFiltros(lista, 4096)

        Return lista

    End Function

#End Region


End Class

' Supplies this grid's filter options by overriding ObterOpcoes from ConfiguradorGridFiltros. A
' fresh SULibrary.clsContainer is filled through five IncluirFiltros calls, each with a fixed
' numeric code, and then returned.
#Region "Imports"

Imports GARMETIX.Financeira.Aplicacao
imports GARMETIX.Financeira.Dominio
Imports SUControls
Imports GARMETIX.Financeira.Aplicacao.CP
Imports GARMETIX.Financeira.Dados

#End Region

Public Class ConfiguradorGridFiltrosPainelDisponibilidadeFinanceira
    Inherits ConfiguradorGridFiltros

#Region "Métodos Protegidos"

    ''' <summary>
    ''' Obtém as opções de paramtrização do grid.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ObterOpcoes() As SULibrary.clsContainer

        ' A new container is created on every call, so no options carry over from one request to
        ' the next.
        Dim lista As New SULibrary.clsContainer

        IncluirFiltros(lista, 9159)
        IncluirFiltros(lista, 9017)
        IncluirFiltros(lista, 9018)
        IncluirFiltros(lista, 9019)
        IncluirFiltros(lista, 9160)

        Return lista

    End Function

#End Region

End Class

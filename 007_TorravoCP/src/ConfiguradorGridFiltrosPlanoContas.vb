' Builds this grid's filter options by overriding ObterOpcoes. Eight fixed numeric codes are
' handed to IncluirFiltros one by one against a newly created SULibrary.clsContainer, which is
' then returned.
#Region "Imports"


Imports GARMETIX.Financeira.Aplicacao
imports GARMETIX.Financeira.Dominio
Imports SUControls
Imports GARMETIX.Financeira.Aplicacao.CP
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio.CP.Enumeracoes

#End Region

Public Class ConfiguradorGridFiltrosPlanoContas
    Inherits ConfiguradorGridFiltros

#Region "Métodos Protegidos"

    ''' <summary>
    ''' Obtém as opções de paramtrização do grid.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ObterOpcoes() As SULibrary.clsContainer

        Dim lista As New SULibrary.clsContainer

        ' The sequence has no conditions, so every call makes the same eight inclusions. 9141 also
        ' appears in the SaldoReceita and SaldoRestos configurators.
        IncluirFiltros(lista, 9073)
        IncluirFiltros(lista, 9080)
        IncluirFiltros(lista, 9077)
        IncluirFiltros(lista, 9106)
        IncluirFiltros(lista, 9079)
        IncluirFiltros(lista, 9078)
        IncluirFiltros(lista, 9141)
        IncluirFiltros(lista, 9155)

        Return lista

    End Function

#End Region

End Class

#Region "Imports"

Imports GARMETIX.Financeira.Aplicacao
imports GARMETIX.Financeira.Dominio
Imports SUControls
Imports GARMETIX.Financeira.Aplicacao.CP
Imports GARMETIX.Financeira.Dados

#End Region

Public Class ConfiguradorGridFiltrosPainelEmpenhos
    Inherits ConfiguradorGridFiltros


#Region "Métodos Protegidos"

    ''' <summary>
    ''' Obtém as opções de paramtrização do grid.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ObterOpcoes() As SULibrary.clsContainer

        Dim lista As New SULibrary.clsContainer

        ' Codes are added in exactly this sequence. Removing or reordering a line changes which
        ' options the container holds and the order they were added.
        IncluirFiltros(lista, 4)
        IncluirFiltros(lista, 2097152)
        IncluirFiltros(lista, 9005)
        IncluirFiltros(lista, 128)
        IncluirFiltros(lista, 9006)
        IncluirFiltros(lista, 9007)
        IncluirFiltros(lista, 256)
        IncluirFiltros(lista, 4096)
        IncluirFiltros(lista, 65536)

        Return lista

    End Function

#End Region

End Class

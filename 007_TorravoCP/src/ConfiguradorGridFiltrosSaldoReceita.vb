' Builds this grid's filter options by overriding ObterOpcoes, and is the only one of these
' configurators whose list depends on runtime settings. A new SULibrary.clsContainer receives
' fixed codes through IncluirFiltros in a set order. Before the last three codes, 9138 is added
' only when the object built by ParametrosCovidFactory.Criar returns True from
' HabilitarCampoConsultaArrecadacaoReceita.
#Region "Imports"

Imports GARMETIX.Financeira.Aplicacao
imports GARMETIX.Financeira.Dominio
Imports SUControls
Imports GARMETIX.Financeira.Dominio.CP.Enumeracoes
Imports GARMETIX.Financeira.Aplicacao.CP
Imports GARMETIX.Financeira.Dados

#End Region

Public Class ConfiguradorGridFiltrosSaldoReceita
    Inherits ConfiguradorGridFiltros


#Region "Métodos Protegidos"

    ''' <summary>
    ''' Obtém as opções de paramtrização do grid.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ObterOpcoes() As SULibrary.clsContainer

        Dim lista As New SULibrary.clsContainer
        ' The factory is created on every call, but only the single conditional step uses it.
        Dim parametrosCovidFactory As New ParametrosCovidFactory()

        IncluirFiltros(lista, 9010)
        IncluirFiltros(lista, 9135)
        IncluirFiltros(lista, 256)
        IncluirFiltros(lista, 4096)
        IncluirFiltros(lista, 9140)
        IncluirFiltros(lista, 9076)
        IncluirFiltros(lista, 1048576)
        IncluirFiltros(lista, 9085)
        IncluirFiltros(lista, 9056)
        IncluirFiltros(lista, 9058)
        IncluirFiltros(lista, 9057)
        IncluirFiltros(lista, 9156)
        IncluirFiltros(lista, 9055)
        ' Criar receives glbExercicio, glbUFPrefeitura, the three ODBC database globals and False.
        ' When the check returns false, 9138 is skipped and the list goes straight on to 9147.
        If parametrosCovidFactory.Criar(glbExercicio, glbUFPrefeitura, glbDataBaseCPODBC, glbDatabaseMvtoODBC, glbDataBasePAODBC, False).HabilitarCampoConsultaArrecadacaoReceita() Then
            IncluirFiltros(lista, 9138)
        End If
        ' These three codes are added whatever the check returned, so they always follow 9138 when
        ' it is present.
        IncluirFiltros(lista, 9147)
        IncluirFiltros(lista, 9148)
        IncluirFiltros(lista, 9141)

        Return lista

    End Function

#End Region


End Class

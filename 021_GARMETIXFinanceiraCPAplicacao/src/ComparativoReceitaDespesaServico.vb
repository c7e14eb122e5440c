' Exposes one report query to callers: the constructor hands all eight filter values straight to a
' new ComparativoReceitaDespesaDAO, and obterDadosRelatorio returns that DAO's report data as an
' SULibrary container.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.Utils

Public Class ComparativoReceitaDespesaServico

    Private locComparativoReceitaDespesaDAO As ComparativoReceitaDespesaDAO

    Sub New(ByVal parUnidadeGestora As String, ByVal parExercicio As Integer, ByVal parComplementos As String, ByVal parFonteRecurso As String, ByVal parDataInicial As String, ByVal parDataFinal As String, ByVal parPrefixoPPA As String, ByVal parPrefixoSQL As String)
        locComparativoReceitaDespesaDAO = New ComparativoReceitaDespesaDAO(parUnidadeGestora, parExercicio, parComplementos, parFonteRecurso, parDataInicial, parDataFinal, parPrefixoPPA, parPrefixoSQL)
    End Sub

    Public Function obterDadosRelatorio() As SULibrary.clsContainer

        ' The filters were fixed at construction, so repeated calls on one instance always query
        ' with the same values.
        Return locComparativoReceitaDespesaDAO.obterDadosRelatorio().ToContainer

    End Function

End Class

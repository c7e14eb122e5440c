' Wraps a SaldoFonteRecursoTCEControleRetencaoDAO whose inputs, the database, PPA prefix, year,
' unit-group list, date range and the source and account IN filters, are fixed once in the
' constructor. Both query methods go through that DAO and return its rows as SULibrary containers.
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils

Public Class SaldoFonteRecursoTCEControleRetencaoServico

    Private dao As SaldoFonteRecursoTCEControleRetencaoDAO

    Sub New(ByVal parDatabaseMvto As VBLibrary.DAODatabase,
            ByVal parPrefixoPPA As String,
            ByVal parExercicio As Integer,
            ByVal parINGrupoUnidadeGestora As String,
            ByVal parDataInicial As Date,
            ByVal parDataFinal As Date,
            ByVal parFiltroINFonteRecurso As String,
            ByVal parFiltroINContaContabil As String)
        dao = New SaldoFonteRecursoTCEControleRetencaoDAO(parDatabaseMvto, parPrefixoPPA, parExercicio, parINGrupoUnidadeGestora, parDataInicial, parDataFinal, parFiltroINFonteRecurso, parFiltroINContaContabil)
    End Sub

    ''' <summary>
    ''' The flag goes to the DAO as is; this method only converts the returned list.
    ''' </summary>
    Public Function ObterSaldoFonteRecursoControleRetencao(ByVal parListarSomenteComDiferenca As Boolean) As SULibrary.clsContainer
        Dim locListResultado As List(Of FonteRecursoSaldoTCExControleRetencaoDTO)

        locListResultado = (dao.ObterSaldoFonteRecursoControleRetencao(parListarSomenteComDiferenca))

        Return locListResultado.ToContainer
    End Function

    Public Function ObterDadosControleRetencoes() As SULibrary.clsContainer
        Return (dao.ObterDadosControleRetencoes()).ToContainer
    End Function

End Class

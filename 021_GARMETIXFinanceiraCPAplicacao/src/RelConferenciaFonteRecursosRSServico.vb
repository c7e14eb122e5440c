' Implements IRelConferenciaFonteRecursosRSServico over a single RelConferenciaFonteRecursosRSDao,
' built in the constructor from the unit code, unit group, fiscal year, database and PPA prefix.
' Both queries share that DAO, so they run against the same unit, year and database and differ
' only in the date range and options given per call; each result comes back as an SULibrary
' container.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils

Public Class RelConferenciaFonteRecursosRSServico
    Implements IRelConferenciaFonteRecursosRSServico

    Private locRelConferenciaFonteRecursosRSDao As RelConferenciaFonteRecursosRSDao

    Sub New(ByVal parCdUnidadeGestora As String,
            ByVal parGrupoUnidadeGestora As String,
            ByVal parExercicio As Integer,
            ByVal parDatabase As VBLibrary.DAODatabase,
            ByVal parPrefixoPPA As String)

        locRelConferenciaFonteRecursosRSDao = New RelConferenciaFonteRecursosRSDao(parCdUnidadeGestora, parGrupoUnidadeGestora, parExercicio, parDatabase, parPrefixoPPA)
    End Sub

    ''' <summary>
    ''' The zero-balance flag goes to the DAO unchanged; this layer adds no filtering of its own.
    ''' </summary>
    Public Function ObterSaldoPorFonteRecursos(ByVal pardtInicial As String, ByVal pardtFinal As String, ByVal parListaSaldoZerado As Boolean) As SULibrary.clsContainer Implements IRelConferenciaFonteRecursosRSServico.ObterSaldoPorFonteRecursos
        Return locRelConferenciaFonteRecursosRSDao.ObterSaldoPorFonteRecursos(pardtInicial, pardtFinal, parListaSaldoZerado).ToContainer
    End Function

    Public Function ObterEmpenhosIncorretos(ByVal pardtInicial As String, ByVal pardtFinal As String) As SULibrary.clsContainer Implements IRelConferenciaFonteRecursosRSServico.ObterEmpenhosIncorretos
        Return locRelConferenciaFonteRecursosRSDao.ObterEmpenhosIncorretos(pardtInicial, pardtFinal).ToContainer
    End Function

End Class

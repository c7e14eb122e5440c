' Implements IRelConferenciaDDRFonteRecursosSCServico by forwarding to a
' RelConferenciaDDRFonteRecursosSCDao created in the constructor with the unit code, unit group,
' fiscal year and database. The public method goes through funMontaLista, which hands the date
' range to the DAO and turns its result into an SULibrary container.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils

Public Class RelConferenciaDDRFonteRecursosSCServico
    Implements IRelConferenciaDDRFonteRecursosSCServico

    Private locRelConferenciaDDRFonteRecursosSCDao As RelConferenciaDDRFonteRecursosSCDao

    Sub New(ByVal parCdUnidadeGestora As String, ByVal parGrupoUnidadeGestora As String, ByVal parExercicio As Integer, ByVal parDatabase As VBLibrary.DAODatabase)
        locRelConferenciaDDRFonteRecursosSCDao = New RelConferenciaDDRFonteRecursosSCDao(parCdUnidadeGestora, parGrupoUnidadeGestora, parExercicio, parDatabase)
    End Sub

    Public Function ObterSaldoPorFonteRecursos(ByVal pardtInicial As String, ByVal pardtFinal As String) As SULibrary.clsContainer Implements IRelConferenciaDDRFonteRecursosSCServico.ObterSaldoPorFonteRecursos
        ' The date strings are passed on exactly as received, with no parsing here.
        Return funMontaLista(pardtInicial, pardtFinal)
    End Function

    Private Function funMontaLista(ByVal pardtInicial As String, ByVal pardtFinal As String) As SULibrary.clsContainer
        Return locRelConferenciaDDRFonteRecursosSCDao.ObterSaldoPorFonteRecursos(pardtInicial, pardtFinal).ToContainer
    End Function

End Class

' Stores integration parameters in two tables. ParametrosIntegracaoCM is reached through the CPC
' database and has one row per cdUnidadeGestora. ParametrosIntegracaoCMCP is reached through the
' CM database, and its rows are also keyed by exercise in dtExercicio. Methods without a suffix
' work on the first table and those ending in CM work on the second. Each one builds its SQL as
' text and hands it, with the given DAODatabase, to supExecutaSQL or supEnumeraSQL. Both tables
' share the same parameter columns, so one ParametrosIntegracaoCM object carries the data for
' either, and no state is held between calls.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary


Public Class ParametrosIntegracaoCMDao
    Implements IParametrosIntegracaoCMDAO

    ''' <summary>
    ''' Only suppresses finalization; the class holds no resources to release.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        System.GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Inserts one row into the CPC table, with seven columns and seven values in matching order.
    ''' cdUnidadeGestora, idIntegracao, idFormaAtualizacao and idLancaLiquidacao are converted with
    ''' CType to Integer so that a number is written into the text. nrVersao and cdContaAPagar are
    ''' concatenated directly, and dsCaminho goes through the string helper.
    ''' </summary>
    Public Function Adicionar(parParametro As ParametrosIntegracaoCM, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoCMDAO.Adicionar

        Return SULibrary.modSUSQL.supExecutaSQL("INSERT INTO ParametrosIntegracaoCM " _
                                                & "(" _
                                                & "cdUnidadeGestora, " _
                                                & "dsCaminho, " _
                                                & "nrVersao, " _
                                                & "idIntegracao, " _
                                                & "idFormaAtualizacao, " _
                                                & "idLancaLiquidacao, " _
                                                & "cdContaAPagar " _
                                                & ") " _
                                                & "VALUES (" _
                                                & CType(parParametro.cdUnidadeGestora, Integer) & ", " _
                                                & FormatacaoStrings.fugAjustaConsultaSQLComString(parParametro.dsCaminho) & ", " _
                                                & parParametro.nrVersao & ", " _
                                                & CType(parParametro.idIntegracao, Integer) & ", " _
                                                & CType(parParametro.idFormaAtualizacao, Integer) & ", " _
                                                & CType(parParametro.idLancaLiquidacao, Integer) & ", " _
                                                & parParametro.cdContaAPagar _
                                                & ")",
                                                512,
                                                parDatabaseCPC)

    End Function

    ''' <summary>
    ''' Changes only dsCaminho for the given unit. nrVersao, the integration settings and
    ''' cdContaAPagar keep their stored values even if the object holds different ones.
    ''' </summary>
    Public Function Atualizar(parParametro As ParametrosIntegracaoCM, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoCMDAO.Atualizar
        Return SULibrary.modSUSQL.supExecutaSQL("UPDATE PARAMETROSINTEGRACAOCM " _
                                                 & " SET dsCaminho = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parParametro.dsCaminho) _
                                                 & " WHERE " _
                                                 & " cdUnidadeGestora = " & CType(parParametro.cdUnidadeGestora, Integer),
                                                 512,
                                                 parDatabaseCPC)
    End Function

    ''' <summary>
    ''' Returns the unit's parameters, or Nothing when no row matches. The Short code is widened to
    ''' Integer before concatenation. ToList reads all matching rows before FirstOrDefault takes the
    ''' first one.
    ''' </summary>
    Public Function Obter(parCdUG As Short, parDatabaseCPC As DAODatabase) As ParametrosIntegracaoCM Implements IParametrosIntegracaoCMDAO.Obter
        Return SULibrary.modSUSQL.supEnumeraSQL(Of ParametrosIntegracaoCM)("SELECT cdUnidadeGestora, idIntegracao, dsCaminho, nrVersao, " _
                                                                            & " idFormaAtualizacao, idLancaLiquidacao, cdContaAPagar" _
                                                                            & " FROM PARAMETROSINTEGRACAOCM " _
                                                                            & " WHERE cdUnidadeGestora = " & CType(parCdUG, Integer),
                                                                           512,
                                                                           parDatabaseCPC).ToList.FirstOrDefault
    End Function

    ''' <summary>
    ''' Deletes the unit's row in the CPC table only; its per-exercise rows in
    ''' PARAMETROSINTEGRACAOCMCP are not touched.
    ''' </summary>
    Public Function Remover(parCdUG As Short, parDatabaseCPC As DAODatabase) As Boolean Implements IParametrosIntegracaoCMDAO.Remover
        Return SULibrary.modSUSQL.supExecutaSQL("DELETE FROM PARAMETROSINTEGRACAOCM " _
                                                & " WHERE cdUnidadeGestora = " & CType(parCdUG, Integer),
                                                512,
                                                parDatabaseCPC)
    End Function

    ''' <summary>
    ''' Returns every row of the CPC table as a list, in whatever order the database yields them,
    ''' since no ORDER BY is given.
    ''' </summary>
    Public Function ObterTodos(parDatabaseCPC As DAODatabase) As List(Of ParametrosIntegracaoCM) Implements IParametrosIntegracaoCMDAO.ObterTodos
        Return SULibrary.modSUSQL.supEnumeraSQL(Of ParametrosIntegracaoCM)("SELECT cdUnidadeGestora, idIntegracao, dsCaminho, nrVersao, " _
                                                                            & " idFormaAtualizacao, idLancaLiquidacao, cdContaAPagar" _
                                                                            & " FROM PARAMETROSINTEGRACAOCM ",
                                                                           512,
                                                                           parDatabaseCPC).ToList
    End Function

    ''' <summary>
    ''' Inserts into the CM database's table with dtExercicio as the first column, taken from
    ''' parExercicioAtual rather than from the entity. The remaining seven values mirror Adicionar
    ''' in order and formatting, so the two value lists correspond column for column.
    ''' </summary>
    Public Function AdicionarCM(parParametro As ParametrosIntegracaoCM,
                                parExercicioAtual As Short,
                                parDatabaseCM As DAODatabase) As Boolean Implements IParametrosIntegracaoCMDAO.AdicionarCM

        Return SULibrary.modSUSQL.supExecutaSQL("INSERT INTO ParametrosIntegracaoCMCP " _
                                                & "(" _
                                                & "dtExercicio, " _
                                                & "cdUnidadeGestora, " _
                                                & "dsCaminho, " _
                                                & "nrVersao, " _
                                                & "idIntegracao, " _
                                                & "idFormaAtualizacao, " _
                                                & "idLancaLiquidacao, " _
                                                & "cdContaAPagar " _
                                                & ") " _
                                                & "VALUES (" _
                                                & CType(parExercicioAtual, Integer) & ", " _
                                                & CType(parParametro.cdUnidadeGestora, Integer) & ", " _
                                                & FormatacaoStrings.fugAjustaConsultaSQLComString(parParametro.dsCaminho) & ", " _
                                                & parParametro.nrVersao & ", " _
                                                & CType(parParametro.idIntegracao, Integer) & ", " _
                                                & CType(parParametro.idFormaAtualizacao, Integer) & ", " _
                                                & CType(parParametro.idLancaLiquidacao, Integer) & ", " _
                                                & parParametro.cdContaAPagar _
                                                & ")",
                                                512,
                                                parDatabaseCM)
    End Function

    ''' <summary>
    ''' As in Atualizar, only dsCaminho changes. The row is matched by both unit and exercise, so
    ''' other exercises of the same unit keep their path.
    ''' </summary>
    Public Function AtualizarCM(parParametro As ParametrosIntegracaoCM,
                                parExercicio As Short,
                                parDatabaseCM As DAODatabase) As Boolean Implements IParametrosIntegracaoCMDAO.AtualizarCM
        Return SULibrary.modSUSQL.supExecutaSQL("UPDATE PARAMETROSINTEGRACAOCMCP " _
                                                & " SET dsCaminho = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parParametro.dsCaminho) _
                                                & " WHERE " _
                                                & " cdUnidadeGestora = " & CType(parParametro.cdUnidadeGestora, Integer) _
                                                & " AND dtExercicio = " & CType(parExercicio, Integer),
                                                512,
                                                parDatabaseCM)
    End Function

    ''' <summary>
    ''' Reads the unit's row for one exercise. dtExercicio is used in the filter but not selected,
    ''' so the returned object does not carry the exercise; the caller already holds it in
    ''' parExercicio.
    ''' </summary>
    Public Function ObterCM(parCdUG As Short, parExercicio As Short, parDatabaseCM As DAODatabase) As ParametrosIntegracaoCM Implements IParametrosIntegracaoCMDAO.ObterCM
        Return SULibrary.modSUSQL.supEnumeraSQL(Of ParametrosIntegracaoCM)("SELECT cdUnidadeGestora, idIntegracao, dsCaminho, nrVersao, " _
                                                                            & " idFormaAtualizacao, idLancaLiquidacao, cdContaAPagar" _
                                                                            & " FROM PARAMETROSINTEGRACAOCMCP " _
                                                                            & " WHERE cdUnidadeGestora = " & CType(parCdUG, Integer) _
                                                                            & " AND dtExercicio = " & CType(parExercicio, Integer),
                                                                           512,
                                                                           parDatabaseCM).ToList.FirstOrDefault
    End Function

    ''' <summary>
    ''' Deletes only the row of the given unit and exercise in the CM database. The CPC row and the
    ''' unit's other exercises remain.
    ''' </summary>
    Public Function RemoverCM(parCdUG As Short, parExercicio As Short, parDatabaseCM As DAODatabase) As Boolean Implements IParametrosIntegracaoCMDAO.RemoverCM
        Return SULibrary.modSUSQL.supExecutaSQL("DELETE FROM PARAMETROSINTEGRACAOCMCP " _
                                                & " WHERE cdUnidadeGestora = " & CType(parCdUG, Integer) _
                                                & " AND dtExercicio = " & CType(parExercicio, Integer),
                                                512,
                                                parDatabaseCM)
    End Function

End Class

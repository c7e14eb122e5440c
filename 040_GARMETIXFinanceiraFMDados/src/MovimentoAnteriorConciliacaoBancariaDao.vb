' Keeps MovimentoAnteriorConciliacaoBancaria rows, which record for a managing unit a current-year
' sequence number (nrSequenciaExercicioAtual) alongside an original sequence, two previous-year
' sequences, a user and a timestamp. Adicionar writes NumeroSequencia into
' nrSequenciaExercicioAtual. Obter and Remover find rows by unit code plus that same column, so
' callers pass back the entity's CodigoUnidadeGestora and NumeroSequencia. Each call runs one SQL
' statement on the given database, and no state is kept.
Imports GARMETIX.Financeira.FM.Dominio
Imports System.Linq

Public Class MovimentoAnteriorConciliacaoBancariaDao
    Implements IMovimentoAnteriorConciliacaoBancariaDao

#Region " Métodos Implementados "

    ''' <summary>
    ''' Empty overridable hook of the dispose pattern, for subclasses to release their own
    ''' resources.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)

    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose

        Dispose(True)

        ' Stops finalization once Dispose has already run the cleanup.
        GC.SuppressFinalize(Me)

    End Sub

    Public Function Adicionar(parControleConciliacaoBancaria As MovimentoAnteriorConciliacaoBancaria, parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements IMovimentoAnteriorConciliacaoBancariaDao.Adicionar

        ' The column list and the values must stay in the same order.
        ' NumeroSequenciaSistemaAnterior goes to nrSequenciaSistemaExercicioAnterior,
        ' NumeroSequenciaAnterior to nrSequenciaExercicioAnterior and NumeroSequencia to
        ' nrSequenciaExercicioAtual. Unlike the other insert methods in this document, the
        ' timestamp comes from the entity's DataAtual, formatted by
        ' fugAjustaConsultaSQLComDataHora, so the caller must set it.
        Return SULibrary.modSUSQL.supExecutaSQL(String.Concat("INSERT INTO MovimentoAnteriorConciliacaoBancaria",
                                                                  "(",
                                                                  "    cdUnidadeGestora",
                                                                  "  , nrSequenciaOriginal",
                                                                  "  , nrSequenciaSistemaExercicioAnterior",
                                                                  "  , nrSequenciaExercicioAnterior",
                                                                  "  , nrSequenciaExercicioAtual",
                                                                  "  , cdUsuario",
                                                                  "  , dtAtual",
                                                                  ")",
                                                                  " VALUES ",
                                                                  "(",
                                                                  String.Format("   {0}", parControleConciliacaoBancaria.CodigoUnidadeGestora),
                                                                  String.Format(" , {0}", parControleConciliacaoBancaria.NumeroSequenciaOriginal),
                                                                  String.Format(" , {0}", parControleConciliacaoBancaria.NumeroSequenciaSistemaAnterior),
                                                                  String.Format(" , {0}", parControleConciliacaoBancaria.NumeroSequenciaAnterior),
                                                                  String.Format(" , {0}", parControleConciliacaoBancaria.NumeroSequencia),
                                                                  String.Format(" , {0}", parControleConciliacaoBancaria.CodigoUsuario),
                                                                  String.Format(" , {0}", Utils.FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parControleConciliacaoBancaria.DataAtual)),
                                                                  ")"
                                                                 ),
                                                      512,
                                                      parDatabasePPA)
    End Function

    Public Function Obter(parCodigoUnidadeGestora As Short, parNumeroSequencia As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As MovimentoAnteriorConciliacaoBancaria Implements IMovimentoAnteriorConciliacaoBancariaDao.Obter
        ' FirstOrDefault gives the first row for the unit and current sequence, or Nothing when
        ' there is none. There is no ORDER BY, so when several rows match, the database decides
        ' which comes first.
        Return SULibrary.modSUSQL.supEnumeraSQL(Of MovimentoAnteriorConciliacaoBancaria)(
                     String.Concat(
                                     "SELECT *",
                                     "   FROM MovimentoAnteriorConciliacaoBancaria",
                                     String.Format(" WHERE cdUnidadeGestora = {0}", parCodigoUnidadeGestora),
                                     String.Format("   AND nrSequenciaExercicioAtual = {0}", parNumeroSequencia)
                                  ),
                             512,
                             parDataBaseMovto).FirstOrDefault
    End Function

    Public Function Remover(parCodigoUnidadeGestora As Short, parNumeroSequencia As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoAnteriorConciliacaoBancariaDao.Remover
        ' Deletes every row matching the unit and current sequence, not just one, and returns
        ' supExecutaSQL's result.
        Return SULibrary.modSUSQL.supExecutaSQL(String.Concat(
                                                    "DELETE",
                                                    "   FROM MovimentoAnteriorConciliacaoBancaria",
                                                    String.Format(" WHERE cdUnidadeGestora = {0}", parCodigoUnidadeGestora),
                                                    String.Format("   AND nrSequenciaExercicioAtual = {0}", parNumeroSequencia)
                                                    ),
                                                512,
                                                parDataBaseMovto)
    End Function

#End Region

End Class

' Reads and writes rows of the PPAControleConciliacaoBancaria table, where each row is keyed by
' unit code, sequence number and exercise year. Each method builds its SQL text by appending
' formatted values to an AutoStringBuilder. It then hands the text and the DAODatabase to
' supExecutaSQL, supEnumeraSQL or supValorSQL. The lookups follow links between rows, from a row's
' nrSequenciaOrigem/dtExercicioOrigem back to the original row. Several queries filter on the
' global ParametrosSistema.Exercicio rather than on an argument, and some join a per-year
' Movimento table in another database.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.FM.Dominio.ConstantesDominio
Imports GARMETIX.Financeira.Dominio
Imports System.Linq
Imports SULibrary

''' <summary>
''' Holds no fields, so every call builds a fresh query from its arguments and the global
''' ParametrosSistema values.
''' </summary>
Public Class ControleConciliacaoBancariaDao
    Implements IControleConciliacaoBancariaDao


#Region "Destructor - IDisposable "

    ''' <summary>
    ''' Empty override point; the public Dispose calls it with True, so a subclass that overrides it
    ''' gets the cleanup call.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' NÃO ALTERE este código. Coloque o código de limpeza no 
        ' método Dispose(disposing As Boolean).
        Dispose(True)
        ' Tells the runtime not to run a finalizer for this instance once Dispose has run.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Inserts one row and returns whatever supExecutaSQL returns. Numeric properties are written
    ''' as bare numbers, while dates and S/N flags go through the FormatacaoStrings helpers so they
    ''' become SQL literals.
    ''' </summary>
    Public Function Adicionar(parControleConciliacaoBancaria As ControleConciliacaoBancaria, parDatabasePPA As DAODatabase) As Boolean Implements IControleConciliacaoBancariaDao.Adicionar

        Dim lsSQL As AutoStringBuilder = "INSERT INTO PPAControleConciliacaoBancaria"

        lsSQL &= "("
        lsSQL &= "   cdUnidadeGestora"
        lsSQL &= " , nrSequencia"
        lsSQL &= " , dtExercicio"
        lsSQL &= " , dtExercicioOrigem"
        lsSQL &= " , nrSequenciaOrigem"
        lsSQL &= " , idEnviadaTCE"
        lsSQL &= " , dtEnviadaTCEData"
        lsSQL &= " , idRegularizacaoEnviadaTCE"
        lsSQL &= " , dtRegularizacaoEnviadaTCEData"
        lsSQL &= " , idPermiteAlteracaoConcilia"
        lsSQL &= " , idPermiteAlteracaoRegulariza"
        lsSQL &= ")"
        lsSQL &= " VALUES "
        lsSQL &= "("
        ' Values must stay in the same order as the column list above; moving one entry in only
        ' one list puts values into the wrong columns.
        lsSQL &= String.Format("  {0}", parControleConciliacaoBancaria.CodigoUnidadeGestora)
        lsSQL &= String.Format(", {0}", parControleConciliacaoBancaria.NumeroSequencia)
        lsSQL &= String.Format(", {0}", parControleConciliacaoBancaria.Exercicio)
        lsSQL &= String.Format(", {0}", parControleConciliacaoBancaria.ExercicioOrigem)
        lsSQL &= String.Format(", {0}", parControleConciliacaoBancaria.NumeroSequenciaOrigem)
        ' The idEnviadaTCE column is filled from NumeroSequenciaEnviadaTCE; other queries here
        ' test it with "> 0", so it holds a number rather than an S/N flag.
        lsSQL &= String.Format(", {0}", parControleConciliacaoBancaria.NumeroSequenciaEnviadaTCE)
        lsSQL &= String.Format(", {0}", FormatacaoStrings.fugAjustaConsultaSQLComData(parControleConciliacaoBancaria.DataEnvioTCE))
        lsSQL &= String.Format(", {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parControleConciliacaoBancaria.RegularizacaoEnviada))
        lsSQL &= String.Format(", {0}", FormatacaoStrings.fugAjustaConsultaSQLComData(parControleConciliacaoBancaria.DataRegularizacaoTCE))
        lsSQL &= String.Format(", {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parControleConciliacaoBancaria.PermiteAlteracaoConcilia))
        lsSQL &= String.Format(", {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parControleConciliacaoBancaria.PermiteAlteracaoRegulariza))
        lsSQL &= ")"

        Return supExecutaSQL(lsSQL, 512, parDatabasePPA)

    End Function

    ''' <summary>
    ''' Reads the full row for the three-part key; FirstOrDefault gives Nothing when no row matches.
    ''' </summary>
    Public Function Obter(parCodigoUnidadeGestora As Short, parNumeroSequencia As Integer, parExercicio As Short, _
                          parDataBasePPA As DAODatabase) As ControleConciliacaoBancaria Implements IControleConciliacaoBancariaDao.Obter

        Dim lsSQL As AutoStringBuilder = "SELECT *"

        lsSQL = lsSQL & "   FROM PPAControleConciliacaoBancaria" & String.Format(" WHERE cdUnidadeGestora = {0}", parCodigoUnidadeGestora)
        lsSQL &= String.Format("   AND nrSequencia = {0}", parNumeroSequencia)
        lsSQL &= String.Format("   AND dtExercicio = {0}", parExercicio)

        Return supEnumeraSQL(Of ControleConciliacaoBancaria)(lsSQL, 512, parDataBasePPA).FirstOrDefault

    End Function

    ''' <summary>
    ''' Deletes by the same three-part key that Obter reads.
    ''' </summary>
    Public Function Remover(parCodigoUnidadeGestora As Short, parNumeroSequencia As Integer, parExercicio As Short, _
                            parDataBasePPA As DAODatabase) As Boolean Implements IControleConciliacaoBancariaDao.Remover

        Dim lsSQL As AutoStringBuilder = "DELETE"

        lsSQL = lsSQL & _
                  "   FROM PPAControleConciliacaoBancaria" & String.Format(" WHERE cdUnidadeGestora = {0}", parCodigoUnidadeGestora) & _
                 String.Format("   AND nrSequencia = {0}", parNumeroSequencia) & _
                 String.Format("   AND dtExercicio = {0}", parExercicio)

        Return supExecutaSQL(lsSQL, 512, parDataBasePPA)

    End Function

    ''' <summary>
    ''' Obtem somente os seguintes campos de retorno:
    ''' cdUnidadeGestora, nrSequenciaOrigem, idRegularizacaoEnviadaTCE
    ''' </summary>
    Public Function ObterRegularizacaoTCERJ(parCodigoUnidadeGestora As Short, parNumeroSequencia As Integer, parDataConciliacao As Date, _
                                            parDataBasePPA As DAODatabase) As ControleConciliacaoBancaria Implements IControleConciliacaoBancariaDao.ObterRegularizacaoTCERJ

        ' Only these three properties are filled; the rest keep their defaults. A row matches in
        ' either of two cases: (a) the conciliation was sent (idEnviadaTCE > 0), it is an original
        ' (nrSequenciaOrigem = 0), it is locked, and dtEnviadaTCEData falls in the month and year
        ' of parDataConciliacao; (b) the regularization was sent ('S') and is locked, and its date
        ' falls in that month and year. For example, a conciliation date in March matches a send
        ' date on any day of March in the same year.
        Dim lsSQL As AutoStringBuilder = "  SELECT cdUnidadeGestora, nrSequenciaOrigem, idRegularizacaoEnviadaTCE"

        lsSQL = lsSQL & _
                  "   FROM PPAControleConciliacaoBancaria" & String.Format(" WHERE cdUnidadeGestora = {0}", parCodigoUnidadeGestora) & _
                  String.Format("   AND nrSequencia = {0}", parNumeroSequencia) & _
                  "    AND ((idEnviadaTCE > 0 AND nrSequenciaOrigem = 0 AND idPermiteAlteracaoConcilia = 'N'" & _
                  String.Format("         AND Month(dtEnviadaTCEData) = {0}", Month(parDataConciliacao)) & _
                  String.Format("         AND Year(dtEnviadaTCEData) = {0})", Year(parDataConciliacao)) & _
                  "         OR" & _
                  "         (idRegularizacaoEnviadaTCE = 'S' AND nrSequenciaOrigem >= 0 AND idPermiteAlteracaoRegulariza = 'N'" & _
                  String.Format("         AND Month(dtRegularizacaoEnviadaTCEData) = {0}", Month(parDataConciliacao)) & _
                  String.Format("         AND Year(dtRegularizacaoEnviadaTCEData) = {0}", Year(parDataConciliacao)) & _
                  "         ))" & _
                  String.Format("   AND dtExercicio = {0}", ParametrosSistema.Exercicio)

        Return supEnumeraSQL(Of ControleConciliacaoBancaria)(lsSQL, 512, parDataBasePPA).FirstOrDefault

    End Function

    Public Function ObterMesmoVinculo(parCodigoUnidadeGestora As Short, parNumeroSequencia As Integer, _
                                      parDataBasePPA As DAODatabase) As ICollection(Of ControleConciliacaoBancaria) Implements IControleConciliacaoBancariaDao.ObterMesmoVinculo

        ' Self-join: CM is the requested row and CM2 is every row of the same unit that shares
        ' CM's nonzero origin sequence and origin exercise, including CM itself. If CM is an
        ' original (origin 0), the list is empty. For example, a row with origin 10 returns all
        ' rows copied from sequence 10 of that origin exercise, latest exercise first.
        Dim lsSQL As AutoStringBuilder = "  SELECT CM2.dtExercicio, CM2.nrSequencia, CM2.nrSequenciaOrigem"

        lsSQL = lsSQL & _
                  "   FROM PPAControleConciliacaoBancaria CM, PPAControleConciliacaoBancaria CM2" & _
                  String.Format(" WHERE CM.cdUnidadeGestora = {0}", parCodigoUnidadeGestora) & _
                  String.Format("   AND CM.nrSequencia = {0}", parNumeroSequencia) & _
                  "    AND CM.cdUnidadeGestora = CM2.cdUnidadeGestora" & _
                  "    AND CM.nrSequenciaOrigem > 0 AND CM.nrSequenciaOrigem = CM2.nrSequenciaOrigem" & _
                  String.Format("   AND CM.dtExercicio >= {0}", ParametrosSistema.Exercicio) & _
                 "    AND CM.dtExercicioOrigem = CM2.dtExercicioOrigem" & _
                  "  ORDER BY CM2.dtExercicio DESC, CM2.nrSequencia DESC"

        Return supEnumeraSQL(Of ControleConciliacaoBancaria)(lsSQL, 512, parDataBasePPA).ToList

    End Function


    Public Function ObterMesmoVinculoRegularizado(parCodigoUnidadeGestora As Short, parNumeroSequencia As Integer, _
                                      parDataBasePPA As DAODatabase) As ICollection(Of ControleConciliacaoBancaria) Implements IControleConciliacaoBancariaDao.ObterMesmoVinculoRegularizado

        ' Reverses the link: CM must be an original (origin 0), and CM2 are the rows copied from
        ' it (origin = CM's sequence and exercise) whose regularization was sent. Results come
        ' oldest first, unlike ObterMesmoVinculo.
        Dim lsSQL As AutoStringBuilder = "  SELECT CM2.dtExercicio, CM2.nrSequencia, CM2.nrSequenciaOrigem"

        lsSQL = lsSQL & _
                  "   FROM PPAControleConciliacaoBancaria CM, PPAControleConciliacaoBancaria CM2" & _
                  String.Format(" WHERE CM.cdUnidadeGestora = {0}", parCodigoUnidadeGestora) & _
                  String.Format("   AND CM.nrSequencia = {0}", parNumeroSequencia) & _
                  "    AND CM.cdUnidadeGestora = CM2.cdUnidadeGestora" & _
                  "    AND CM.nrSequenciaOrigem = 0 AND CM.nrSequencia = CM2.nrSequenciaOrigem" & _
                  "    AND CM.dtExercicio = CM2.dtExercicioOrigem" & _
                  "    AND CM2.idRegularizacaoEnviadaTCE = 'S'" & _
                  String.Format("   AND CM.dtExercicio >= {0}", ParametrosSistema.Exercicio) & _
                  "  ORDER BY CM2.dtExercicio, CM2.nrSequencia"

        Return supEnumeraSQL(Of ControleConciliacaoBancaria)(lsSQL, 512, parDataBasePPA).ToList

    End Function

    ''' <summary>
    ''' Returns 'S' when a later copy of the movement exists, otherwise 'N'.
    ''' </summary>
    Public Function ObterSeExisteCopiaPosterior(parCodigoUnidadeGestora As Short, parNumeroSequencia As Integer, _
                                      parDataBasePPA As DAODatabase) As String Implements IControleConciliacaoBancariaDao.ObterSeExisteCopiaPosterior

        Dim liExercicio As Integer = ParametrosSistema.Exercicio

        Dim lsSQL As AutoStringBuilder = "  SELECT"

        ' The subquery maps each row X to its root sequence (its origin if nonzero, else itself).
        ' It counts X as later when it has a higher sequence in the current exercise or belongs to
        ' any later exercise. For example, for M.nrSequencia 10, a row with sequence 12 and origin
        ' 10 in the current year gives 'S'. The row for 10 itself has a root of 10, but it is not
        ' greater, so it does not count. With no such row, the subquery is NULL, "> 0" is not
        ' true, and the CASE gives 'N'.
        lsSQL = lsSQL & _
                 "  CASE WHEN (SELECT TOP 1 X.nrSequencia FROM PPAControleConciliacaoBancaria X" & _
                 "               WHERE X.cdUnidadeGestora = M.cdUnidadeGestora" & _
                 "                 AND CASE WHEN X.nrSequenciaOrigem > 0 THEN X.nrSequenciaOrigem ELSE X.nrSequencia END = M.nrSequencia" & _
                 String.Format("                AND ((X.nrSequencia > M.nrSequencia and X.dtExercicio = {0})", liExercicio) & _
                 String.Format("                 OR  (X.dtExercicio > {0}))", liExercicio) & _
                 "               ) > 0 THEN 'S' ELSE 'N' END AS idExisteCopiaPosterior" & _
                 "   FROM PPAControleConciliacaoBancaria CM" & _
                 String.Format("  JOIN {0}CPE{1}.dbo.Movimento M ON M.nrSequencia = CM.nrSequencia", _
                                    ParametrosSistema.PrefixoSQL, liExercicio) & _
                 String.Format(" WHERE M.cdUnidadeGestora = {0}", parCodigoUnidadeGestora) & _
                 String.Format("   AND M.nrSequencia = {0}", parNumeroSequencia) & _
                 "    AND M.cdUnidadeGestora = CM.cdUnidadeGestora" & _
                 String.Format("   AND CM.dtExercicio = {0}", liExercicio)

        Return supValorSQL(lsSQL, 512, parDataBasePPA, "idExisteCopiaPosterior", "N")

    End Function

    ''' <summary>
    ''' Looks among the rows copied from the given sequence (nrSequenciaOrigem = parNumeroSequencia)
    ''' in parExercicio. It joins the Movimento database of that same year.
    ''' </summary>
    Public Function ObterMesConciliado(parcdUnidadeGestora As Short, parNumeroSequencia As Integer, parExercicio As Integer, parExercicioPosterior As Boolean, _
                                       parDataBasePPA As DAODatabase) As Integer Implements IControleConciliacaoBancariaDao.ObterMesConciliado

        Dim lsSQL As AutoStringBuilder = "  SELECT dtDiaConciliacao, dtMesConciliacao"

        lsSQL &= "   FROM PPAControleConciliacaoBancaria CM"
        lsSQL &= String.Format("  JOIN {0}CPE{1}.dbo.Movimento M ON M.nrSequencia = CM.nrSequencia", _
                                    ParametrosSistema.PrefixoSQL, parExercicio)
        lsSQL &= String.Format(" WHERE CM.cdUnidadeGestora = {0}", parcdUnidadeGestora)
        lsSQL &= String.Format("   AND CM.nrSequenciaOrigem = {0}", parNumeroSequencia)
        lsSQL &= "    AND M.cdUnidadeGestora = CM.cdUnidadeGestora"
        lsSQL &= String.Format("   AND CM.dtExercicio = {0}", parExercicio)

        ' For a later exercise, only movements flagged as conciliated are considered.
        If parExercicioPosterior Then
            lsSQL &= " AND idMovConciliado = 'S'"
        End If
        ' Ascending month then day puts the earliest conciliation first.
        lsSQL &= " ORDER BY dtMesConciliacao, dtDiaConciliacao"

        ' Reads dtMesConciliacao, passing 0 as the last argument; the day column is selected only
        ' to drive the ordering.
        Return supValorSQL(lsSQL, 512, parDataBasePPA, "dtMesConciliacao", 0)

    End Function

End Class

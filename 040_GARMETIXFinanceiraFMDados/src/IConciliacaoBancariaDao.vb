' Read-only contract for bank reconciliation on the movement database. Movements come back as
' ConciliacaoBancariaDTO rows and balances as single Decimal values. No method here writes data.
' ObterSQLConsultaSaldoExtratoBancario returns SQL text instead of results, leaving execution to
' the caller.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface IConciliacaoBancariaDao

    Inherits IDisposable

#Region "Métodos"

    Function ObterMovimentos(ByVal parFiltroConciliacaoBancaria As FiltroConciliacaoBancariaDTO, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of ConciliacaoBancariaDTO)
    ''' <summary>
    ''' Takes the account entity rather than a key, plus both the previous and the current
    ''' reconciliation dates.
    ''' </summary>
    Function ObterMovimentosConciliacaoMesAnterior(ByVal parContaBancaria As ContaBancaria, ByVal parDataConciliacaoAnterior As Date, ByVal parDataConciliacao As Date, ByVal parDataBaseMovto As DAODatabase) As ICollection(Of ConciliacaoBancariaDTO)
    Function ObterMovimentoSaldoBancario(ByVal parCdUG As Integer, ByVal parCdContaContabil As Integer, parDtMovimento As Date, parCdTipoMovimento As Integer, ByVal parDatabaseMovto As DAODatabase) As ConciliacaoBancariaDTO

    Function ObterConciliacaoPeloMovimento(ByVal parUnidadeGestora As Int16, ByVal parNumeroSequencia As Int32, ByVal parExercicio As Int16, ByVal parDataBaseMovto As DAODatabase) As ConciliacaoBancariaDTO
    Function ObterSQLConsultaSaldoExtratoBancario(ByVal parUG As Int16, ByVal parCdContaContabil As Int32, ByVal parDataBaseMovto As DAODatabase) As String
    Function ObterMovimentoPorId(ByVal parNumLancamentos As Integer, ByVal parCdUnidadeGestora As Integer, ByVal parDataBaseMovto As DAODatabase) As ConciliacaoBancariaDTO
    ''' <summary>
    ''' Units and accounts arrive as Strings here, where ObterMovimentoSaldoBancario takes single
    ''' Integer codes. The three balance methods share this shape and differ in their date parameter
    ''' and in whether a movement type is required.
    ''' </summary>
    Function ObterValorSaldoBancario(ByVal parCdUGs As String, ByVal parCdContasContabeis As String, parDtFinalConciliacao As Date, parCdTipoMovimento As Integer, ByVal parDataBaseMovto As DAODatabase) As Decimal
    Function ObterValorSaldoContabil(ByVal parCdUGs As String, ByVal parCdContasContabeis As String, parDtConciliacao As Date, ByVal parDataBaseMovto As DAODatabase) As Decimal
    Function ObterValorSaldoContaContabil(ByVal parCdUGs As String, ByVal parCdContasContabeis As String, parDtConciliacao As Date, ByVal parDataBaseMovto As DAODatabase) As Decimal

#End Region

End Interface

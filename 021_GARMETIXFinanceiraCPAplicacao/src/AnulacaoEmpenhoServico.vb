' Builds the view model used to cancel (anular) a value from an empenho by gathering the empenho,
' its secondary expense when it uses one, the managing unit, the sub-empenho balance and the
' supplier. All of these except the supplier come from parDatabaseMovto; the supplier comes from
' parDataBasePPA. Each lookup is a gate: if any required piece comes back Nothing, the method
' returns Nothing, so callers must treat Nothing as "cannot build the cancellation".
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dados
Imports VBLibrary

Public Class AnulacaoEmpenhoServico
    Implements IAnulacaoEmpenhoServico

    Public Function Criar(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, parDtMovimento As Date,
                             ByVal parnrSequenciaSubEmpenho As Short, ByVal parVlAnulacao As Decimal, ByVal parglbUGCriacao As Short,
                             ByVal parDataBasePPA As DAODatabase, ByVal parDatabaseMovto As DAODatabase) _
    As AnulacaoEmpenhoOrcamentarioViewModel Implements IAnulacaoEmpenhoServico.Criar

        ' EmpenhoServico is created once and reused below for the insufficiency code and the
        ' emission sequence, so all three empenho reads use the same service.
        Dim empenhoServico As IEmpenhoServico = New EmpenhoServico(False)
        Dim empenhoVM As EmpenhoViewModel = empenhoServico.Obter(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parDatabaseMovto)

        If empenhoVM Is Nothing OrElse empenhoVM.Despesa Is Nothing Then
            Return Nothing
        End If

        ' Starts as an empty DespesaViewModel so the constructor below gets a non-null object even
        ' when the empenho has no secondary expense.
        Dim DespesaSecVM As DespesaViewModel = New DespesaViewModel

        If empenhoVM.UsaDespesaSecundaria Then
            Dim despesaServico As IDespesaServico = New DespesaServico(False)
            DespesaSecVM = despesaServico.ObterPorCodigo(empenhoVM.cdUnidadeGestora, empenhoVM.cdDespesa, parDatabaseMovto)

            If DespesaSecVM Is Nothing Then
                Return Nothing
            End If
        End If

        Dim UnidadeGestoraServico As IUnidadeGestoraServico = New UnidadeGestoraServico(False)
        ' Keyed by the empenho's own UG rather than parcdUnidadeGestora; only its DsUnidadeGestora
        ' is used in the result.
        Dim UnidadeGestoraVM As UnidadeGestoraViewModel = UnidadeGestoraServico.Obter(empenhoVM.cdUnidadeGestora, parDatabaseMovto, False, False)

        If UnidadeGestoraVM Is Nothing Then
            Return Nothing
        End If

        ' The balance is read for the sub-empenho given by parnrSequenciaSubEmpenho as of
        ' parDtMovimento.
        Dim SaldoVM = New QuerySaldoDespesaServico(False).ObterSaldoPorEmpenho(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parnrSequenciaSubEmpenho, parDtMovimento, parDatabaseMovto)

        If SaldoVM Is Nothing Then
            Return Nothing
        End If

        ' The supplier is looked up under parglbUGCriacao in the PPA database, not under the
        ' empenho's UG.
        Dim PPAFornecedorVM As PPAFornecedorViewModel = New FornecedorServico(False).Obter(parglbUGCriacao, empenhoVM.cdFornecedor, parDataBasePPA)

        If PPAFornecedorVM Is Nothing Then
            Return Nothing
        End If

        Dim CodInsFinan = empenhoServico.ObterAnulacaoInsuficienciaFinanceira(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parDatabaseMovto)

        ' AnulacaoPorInsuficiencia is True only when the code read above equals 99 and the
        ' movement falls in December. For example, code 99 with a date of 15 December gives True,
        ' while code 99 in November or any other code in December gives False.
        Dim AnulacaoEmpenhoOrcamentarioVM As New AnulacaoEmpenhoOrcamentarioViewModel(empenhoVM, DespesaSecVM, SaldoVM, parnrSequenciaSubEmpenho,
                                                                                      parDtMovimento, parVlAnulacao, Date.MinValue, UnidadeGestoraVM.DsUnidadeGestora,
                                                                                      PPAFornecedorVM.nmFornecedor, False) With {
            .AnulacaoPorInsuficiencia = (CodInsFinan = 99 AndAlso Month(parDtMovimento) = 12),
            .SequenciaEmissao = empenhoServico.ObterNrSequenciaEmissao(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parnrSequenciaSubEmpenho, parDatabaseMovto),
            .CdFonteRecurso = empenhoVM.cdFonteRecurso
            }

        Return AnulacaoEmpenhoOrcamentarioVM
    End Function

End Class

' Imports a batch of ledger movements held in a container into the movement store, replacing what
' already exists for the batch's period. Executa blocks concurrent users and then runs
' ImportarLancamentos in a fixed order. A first pass over the rows sets the shared date and
' management-unit fields, and those fields drive the check and deletion of existing movements.
' Every row is then mapped and imported, and the whole period is validated at the end. Validation
' failures come back as a message row, while other errors go to the shared exception handler.
Imports SULibrary
Imports System.Runtime.InteropServices
Imports SULibrary.CetilInfra
Imports Torravo.CP
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio

<ProgId("MelroNex.IntegracaoGP")>
Public Class IntegracaoGP
    Inherits ObjetoRemoto
    Implements IComando2

    ''' <summary>
    ''' State shared by the scan and the later steps: the date of the last row that is not type 6,
    ''' and the unit code, where -1 means no row seen yet and 9999 means the batch mixes units.
    ''' </summary>
    Dim glfDataLancamento As Date = Nothing
    Dim glfUnidadeGestora As Integer = -1
    Dim glfMovimentoIntegracaoGPServico As IMovimentoIntegracaoGPServico

    Public Sub New()
        glfMovimentoIntegracaoGPServico = New MovimentoIntegracaoGPServico(False)
    End Sub

    Public Function Executa(parDados As Object, parRetorno As Object) As Boolean Implements IComando2.Executa
        Dim dados As clsContainer = TryCast(parDados, clsContainer),
            dadosMensagem As clsContainer = TryCast(parRetorno, clsContainer)
        Try
            ' Multi-user access is blocked before any deletion or insertion runs.
            SugBloqueiaAcessoMultiUsuario()

            Return ImportarLancamentos(dados)
        Catch ex As Exception
            ' Only the text of a ValidacaoException is written to the return container, under
            ' Retorno; every other exception goes through the shared handler, and both paths
            ' return False.
            If TypeOf ex Is ValidacaoException Then
                InserirMensagem(dadosMensagem, "Retorno", ex.Message)
            Else
                TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds the column on first use and appends a new row on each call, so earlier messages in the
    ''' container are kept.
    ''' </summary>
    Private Sub InserirMensagem(parDadosMensagem As clsContainer, parNomeCampo As String, parMensagem As String)
        If Not parDadosMensagem.FieldExists(parNomeCampo) Then
            parDadosMensagem.AddField(parNomeCampo, SULibrary.enuContainerDataType.ctString)
        End If

        parDadosMensagem.Insert()
        parDadosMensagem.FieldByName(parNomeCampo).AsString = parMensagem
    End Sub

    ''' <summary>
    ''' Type 6 rows change neither value. Otherwise each row overwrites the date, so the last row
    ''' wins, and the unit moves from -1 to the first unit seen and then to 9999 at the first
    ''' different one; for example, units 3, 3, 5, 3 end at 9999.
    ''' </summary>
    Private Sub AjustarVariaveisControle(parLancamento As clsContainer, ByRef parDataLancamento As Date,
                                         ByRef parCodigoUnidadeGestora As Integer)
        If parLancamento.FieldByName("TipoMovimento").AsInteger = 6 Then Return

        parDataLancamento = parLancamento.FieldByName("DataMovimento").AsDate
        If parCodigoUnidadeGestora = -1 Then
            parCodigoUnidadeGestora = parLancamento.FieldByName("CodigoUnidadeGestora").AsInteger
        ElseIf parCodigoUnidadeGestora <> parLancamento.FieldByName("CodigoUnidadeGestora").AsInteger Then
            parCodigoUnidadeGestora = 9999
        End If
    End Sub

    ''' <summary>
    ''' Maps the container's current row; CType turns any integer into the enum without checking
    ''' that it is defined, and Contador is the row's index.
    ''' </summary>
    Private Function MontarMovimentoIntegracaoViewModel(parDados As clsContainer) As MovimentoIntegracaoGPViewModel

        Return New MovimentoIntegracaoGPViewModel With {.TipoMovimento = CType(parDados.Fields("TipoMovimento").AsInteger, TipoMovimentoIntegracaoGP),
                                                        .CodigoContaContabil = parDados.Fields("CodigoContaContabil").AsInteger,
                                                        .DataMovimento = parDados.Fields("DataMovimento").AsDate,
                                                        .CodigoDespesa = parDados.Fields("CodigoDespesa").AsInteger,
                                                        .NumeroEmpenho = parDados.Fields("NumeroEmpenho").AsString,
                                                        .CodigoCredor = parDados.Fields("CodigoCredor").AsInteger,
                                                        .CodigoUnidadeFinanceira = parDados.Fields("CodigoUnidadeFinanceira").AsInteger,
                                                        .CodigoObjetoDespesa = parDados.Fields("CodigoObjetoDespesa").AsInteger,
                                                        .TipoLancamento = parDados.Fields("TipoLancamento").AsShort,
                                                        .CodigoContaExercicioAPagar = parDados.Fields("CodigoContaExercicioAPagar").AsInteger,
                                                        .CodigoBancoCaixa = parDados.Fields("CodigoBancoCaixa").AsInteger,
                                                        .ValorMovimento = parDados.Fields("ValorMovimento").AsCurrency,
                                                        .CodigoFonteRecurso = parDados.Fields("CodigoFonteRecurso").AsInteger,
                                                        .CodigoContraPartidaFonteRecurso = parDados.Fields("CodigoContraPartidaFonteRecurso").AsInteger,
                                                        .CodigoCentroCusto = parDados.Fields("CodigoCentroCusto").AsShort,
                                                        .CodigoUnidadeGestora = parDados.Fields("CodigoUnidadeGestora").AsShort,
                                                        .CodigoCredorRetencao = parDados.Fields("CodigoCredorRetencao").AsInteger,
                                                        .NumeroConvenio = parDados.Fields("NumeroConvenio").AsString,
                                                        .NumeroContrato = parDados.Fields("NumeroContrato").AsString,
                                                        .TipoEducacao = parDados.Fields("TipoEducacao").AsInteger,
                                                        .CodigoAplicacao = parDados.Fields("CodigoAplicacao").AsInteger,
                                                        .CodigoTCE = parDados.Fields("CodigoTCE").AsInteger,
                                                        .TipoRegimePrevidenciario = parDados.Fields("TipoRegimePrevidenciario").AsInteger,
                                                        .TipoContribuicaoPrevidenciaria = parDados.Fields("TipoContribuicaoPrevidenciaria").AsInteger,
                                                        .ValorPercentualContribuicao = parDados.Fields("ValorPercentualContribuicao").AsCurrency,
                                                        .ValorBasedeCalculo = parDados.Fields("ValorBasedeCalculo").AsCurrency,
                                                        .CodigoIntegracaoApropriacao = parDados.Fields("CodigoIntegracaoApropriacao").AsInteger,
                                                        .Contador = parDados.Index}
    End Function

    ''' <summary>
    ''' Visits every row from the start and leaves the cursor at EOF, which is why
    ''' ImportarLancamentos rewinds before importing.
    ''' </summary>
    Private Sub ObterPeriodoImportacao(parDados As clsContainer)
        parDados.MoveFirst()

        Do While Not parDados.EOF
            AjustarVariaveisControle(parDados, glfDataLancamento, glfUnidadeGestora)
            parDados.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Refuses the import when ExistemLancamentos, called with True, reports movements for the
    ''' collected unit and date. It then deletes that period's movements, so a repeated import
    ''' replaces them rather than adding to them.
    ''' </summary>
    Private Function ExcluirLancamentos() As Boolean

        If glfMovimentoIntegracaoGPServico.ExistemLancamentos(glfUnidadeGestora, glfDataLancamento, True, glbDatabaseMvtoODBC) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao($"Não é possível inserir a movimentação pois no período informado ({glfDataLancamento.ToString("dd/MM/yyyy")})" &
                                                         " existem movimentações já atualizadas. Verifique a situação do lançamento no GARMETIX CP.")
        End If

        If Not glfMovimentoIntegracaoGPServico.Excluir(glfUnidadeGestora, glfDataLancamento, glbDatabaseMvtoODBC) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível excluir os lançamentos do período.")
        End If

        Return True
    End Function

    Private Function ImportarLancamentos(parDados As clsContainer) As Boolean

        ObterPeriodoImportacao(parDados)

        If Not ExcluirLancamentos() Then
            Return False
        End If

        ' Checked after the deletion, for unit 9999 with the False flag: the validation step is
        ' asked to generate an opening balance only when no such movements exist for the date.
        Dim gerarSaldoInicial As Boolean = Not glfMovimentoIntegracaoGPServico.ExistemLancamentos(9999, glfDataLancamento, False, glbDatabaseMvtoODBC)

        ' The period scan left the cursor at EOF, so the cursor has to be moved back to the first
        ' row.
        parDados.MoveFirst()
        Do While Not parDados.EOF

            Dim movimentoIntegracaoViewModel = MontarMovimentoIntegracaoViewModel(parDados)
            movimentoIntegracaoViewModel.Contador = parDados.Index
            ' Each row is imported on its own against both the movement and CP databases, and a
            ' refusal is reported with a generic message.
            If Not glfMovimentoIntegracaoGPServico.ImportarLancamento(movimentoIntegracaoViewModel, glbDatabaseMvtoODBC, glbDataBaseCPODBC) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir a movimentação.")
            End If

            parDados.MoveNext()
        Loop

        ' Validation covers the whole period just imported, using the same unit and date that
        ' drove the deletion.
        If Not glfMovimentoIntegracaoGPServico.ValidarLancamentosImportados(glfUnidadeGestora, glfDataLancamento, gerarSaldoInicial, glbDatabaseMvtoODBC) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível validar a movimentação.")
        End If

        Return True
    End Function

End Class

' Closes one accounting entry against its TCE and MSC current accounts. EncerrarContas checks that
' the origin account may be closed, runs the TCE closing through EncerrarContaContabil, and then
' runs one of two MSC closings. The newer MSC path rebuilds MSC movements from saved TCE sequences
' and writes each rebuilt row as a new MovimentoCC_TCE record with its own number. Within a call,
' state is shared through fields: the movement number counter is reset at the start, advanced per
' row and written back at the end, and the four glfnrSeqSaldo fields are zeroed before use. The
' element helpers read glfListaElementosComunsCCTCE, which EncerrarContas loads on first use.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports SULibrary
Imports VBLibrary

Partial Public Class clsContaCorrenteTCE

    ''' <summary>
    ''' Reset to False on every EncerrarContas call that reaches the TCE closing.
    ''' </summary>
    Private glfBuscarDadosdeEmpenhosdaContaOrigem As Boolean
    ''' <summary>
    ''' Loaded at most once per instance, and only for MG from exercise 2020 on when the debit and
    ''' credit accounts are the same.
    ''' </summary>
    Private glfListaDeParaFonteMGRestos As Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Common elements of every current account. Loaded lazily by EncerrarContas and read by the
    ''' element clearing and date default helpers, which search it by cdContaCorrente.
    ''' </summary>
    Private glfListaElementosComunsCCTCE As List(Of ElementoContaCorrente)
    Private glfDicionarioCodigoAplicacaoPorId As Dictionary(Of Integer, CodigoAplicacaoDTO)
    Private glfDicionarioCodigoAplicacaoPorCodigoNovoExercicio As Dictionary(Of Integer, CodigoAplicacaoDTO)
    Private glfDicionarioFonteDestinacao As Dictionary(Of Integer, FonteDestinacao)
    Private glfDicionarioFonteDestinacaoporCodigo As Dictionary(Of String, FonteDestinacao)
    Private glfDicionarioFonteDestinacaoNovoExercicio As Dictionary(Of String, FonteDestinacao)
    Private glfFonteDestinacaoServicoNovoExercicio As FonteDestinacaoServico
    Private glfDicionarioNatReceitaSiconfi As Dictionary(Of Integer, NaturezaReceitaSiconfi)
    Private glfDicionarioNatReceitaSiconfiNovoExercicioPorCodigo As Dictionary(Of String, NaturezaReceitaSiconfi)
    Private glfDicionarioNatDespesaSiconfi As Dictionary(Of Integer, NaturezaDespesaSiconfi)
    Private glfDicionarioNatDespesaSiconfiNovoExercicioPorCodigo As Dictionary(Of Integer, NaturezaDespesaSiconfi)
    Private glfidCodigoAplicaoSemDetalhamento As Integer
    Private glfListaDeParaNaturezas As Dictionary(Of Integer, DeParaNaturezaDTO)
    ''' <summary>
    ''' Each movement type list is a comma-separated string of codes. The realocacao lists are
    ''' subsets of the broader lists above them.
    ''' </summary>
    Private Const TIPOS_MOVIMENTO_CRONOGRAMA As String = "720,721,729,740,741,742,743,413,414,402,406,403,407,404,408,401,405,409,410,709,710,711,712"
    Private Const TIPOS_MOVIMENTO_CRONOGRAMA_REALOCACAO As String = "729"
    Private Const TIPOS_MOVIMENTO_PROGRAMACAO_FINANCEIRA As String = "470,471,728,730"
    Private Const TIPOS_MOVIMENTO_PROGRAMACAO_FINANCEIRA_REALOCACAO As String = "728,730"
    Private Const TIPOS_MOVIMENTO_RESERVA_SALDO As String = "411,412"
    Private Const TIPOS_MOVIMENTO_EMISSAO_EMPENHO As String = "430,431,432"
    Private Const TIPOS_MOVIMENTO_ANULACAO_EMPENHO As String = "433,434"
    Private Const TIPOS_MOVIMENTO_ESTORNO_ARRECADACAO_RECEITA As String = "473"
    Private Const CODIGO_ELEMENTOCREDOR_TCE As Short = 1
    Private glfMovimentoVencimentoCC As clsContainer
    Private glfMovimentoCronogramaCC As clsContainer
    Private glfMovimentoProgFinanceiraCC As clsContainer
    Private glfMovimentoTransferencia As clsContainer
    Private glfCredoresEmissaoPagto As clsContainer
    Private glfIdMovimentoCronograma As Boolean
    Private glfIdMovimentoProgFinanceira As Boolean
    Private glfCdContaCorrenteTCE As Integer
    Private glfAjusteDDR As Boolean
    Private glfMovimentoFonteRecursoCC As clsContainer
    Private glfMovimentoMultiplos27_13CC As clsContainer
    Private glfMovimentoMultiplos_03CC As clsContainer
    Private glfMovimentoMultiplos_38CC As clsContainer
    Private glfMovimentoMultiplos_36CC As clsContainer
    Private glfMovimentoMultiplos104CC As clsContainer
    Private glfMovimentoMultiplos107e109CC As clsContainer
    Private glfMovimentoMultiplos101CC As clsContainer
    Private glfRefazMovimentoMSCPeloMovimentoTCE As clsContainer
    Private glfRateioReceitaVinculadaFonte As clsContainer
    Private glfRefazMovimentoCC As Boolean
    Private glfRefazMovimentoCCErros As Boolean
    Private glfidStatus As Short
    Private glfRefazRequerManutencao As Boolean
    Private glfCC_MSC As Boolean
    Private glfInsereMovtoCCTCE As clsContainerDB
    Private glfDeParaContas As clsContainer
    Public glfDeParaFonteRecurso As clsContainer
    Public glfDeParaCodigoAplicacao As clsContainer
    ''' <summary>
    ''' The four saldo sequences are zeroed at the start of each EncerrarContas call.
    ''' EncerrarContaContabilMSCAPartir2019 passes them on as source and link sequences, and a value
    ''' of zero makes that rebuild step a no-op.
    ''' </summary>
    Private glfnrSeqSaldoDebitoDebito As Integer
    Private glfnrSeqSaldoDebitoCredito As Integer
    Private glfnrSeqSaldoCreditoDebito As Integer
    Private glfnrSeqSaldoCreditoCredito As Integer
    Private glfOpcaoMarcadaLCP_LancamentoContabil As List(Of enumTipoLancamentoPadronizado)
    ''' <summary>
    ''' User-facing guidance text, kept in Portuguese like the other messages shown to users.
    ''' </summary>
    Private Const CAMINHO_FUNCIONALIDADE_RELACIONAMENTO_FONTE_RECURSO As String = "Acesse a funcionalidade 'CP\Relatórios\Legais\Anexos\SICONFI\Matriz de Saldos Contábeis' (botão 'Relacionamento Fontes de Recursos MSC') para realizar o relacionamento."

    ''' <summary>
    ''' Returns True when the entry was closed or needed no action. It returns False with
    ''' parMensagemErro filled when the origin account is rejected or when any closing or numbering
    ''' step fails.
    ''' </summary>
    Public Function EncerrarContas(ByVal parClasseEngrenagem As clsEngrenagemContabil, _
    ByVal parDadosOrigem As clsContainer, ByRef parMensagemErro As String) As Boolean

        Dim vldRetorno As Boolean
        Dim vlbRetornoExcecao As Boolean = False
        Dim vlbRetornoMSC As Boolean = True
        Dim vlcdContaContabilDebito As Integer
        Dim vlcdContaContabilCredito As Integer
        Dim vlcdContaContabilOrigem As Integer
        Dim vlcdCCTCEDebito As Integer
        Dim vlcdCCTCECredito As Integer
        Dim vlcdCCMSCDebito As Integer
        Dim vlcdCCMSCCredito As Integer
        Dim vlcdCCMSCOrigem As Integer
        Dim vlExclusaoDDRxDDA2415xxxxxxxx36 As Boolean

        vlcdContaContabilDebito = parClasseEngrenagem.Data.FieldByName("cdContaContabilDebito").AsInteger
        vlcdContaContabilCredito = parClasseEngrenagem.Data.FieldByName("cdContaContabilCredito").AsInteger
        vlcdContaContabilOrigem = parDadosOrigem.FieldByName("cdContaContabilOrigemSaldo").AsInteger

        ' Loaded once and reused by later calls on the same instance; every later element lookup
        ' depends on it.
        If glfListaElementosComunsCCTCE Is Nothing Then
            Dim vlCCDao As New ElementoContaCorrenteDAO(glbExercicio)
            glfListaElementosComunsCCTCE = vlCCDao.ObterTodosElementosTodasContas(enumTipoElementoComum.Todos)
        End If

        ' SMS: 95466 -
        If glbUFPrefeitura = "MG" AndAlso glbExercicio >= 2020 AndAlso
           vlcdContaContabilDebito = vlcdContaContabilCredito AndAlso glfListaDeParaFonteMGRestos Is Nothing Then
            glfListaDeParaFonteMGRestos = ObterDeParaFontesMGRestos()
        End If

        ' Zero tells funProximaNumeracaoMovimentoCCTCE to fetch a fresh number from the numbering
        ' table the first time it is called in this closing.
        glfProximaNumeracaoMovimentoCC_TCE = 0
        ' The result is kept for later: a True value blocks the MSC closing further down.
        vlbRetornoExcecao = Encerra_ExcecaoCC01(parClasseEngrenagem.Data.FieldByName("cdContaCorrenteDebito").AsInteger, vlcdContaContabilDebito, vlcdContaContabilCredito)

        glfnrSeqSaldoDebitoDebito = 0
        glfnrSeqSaldoDebitoCredito = 0
        glfnrSeqSaldoCreditoDebito = 0
        glfnrSeqSaldoCreditoCredito = 0
        ' Para os lançamentos sem CC não terão permissão para alterar os saldos
        If (parClasseEngrenagem.Data.FieldByName("cdContaCorrenteDebito").AsInteger = 0 AndAlso
           parClasseEngrenagem.Data.FieldByName("cdContaCorrenteCredito").AsInteger = 0 AndAlso
           parClasseEngrenagem.Data.FieldByName("cdContaCorrenteDebitoMSC").AsInteger = 0 AndAlso
           parClasseEngrenagem.Data.FieldByName("cdContaCorrenteCreditoMSC").AsInteger = 0 Or
           parClasseEngrenagem.Data.FieldByName("cdContaCorrenteDebito").AsInteger = 0 AndAlso
           parClasseEngrenagem.Data.FieldByName("cdContaCorrenteCredito").AsInteger = 0 AndAlso
           CacheCadastrosMSC.ContaPertenceGrupoMSCDesconsideradas(vlcdContaContabilOrigem)) Then

            ' With no current account involved, the engine runs as a plain posting only for a
            ' positive value. A zero or negative value counts as success and posts nothing.
            If parClasseEngrenagem.Data.FieldByName("vlMovimento").AsCurrency > 0 Then
                vldRetorno = parClasseEngrenagem.Executar("", False, False, "", Nothing)
            Else
                vldRetorno = True
            End If
        Else
            vlcdCCTCEDebito = parClasseEngrenagem.Data.FieldByName("cdContaCorrenteDebito").AsInteger
            vlcdCCTCECredito = parClasseEngrenagem.Data.FieldByName("cdContaCorrenteCredito").AsInteger
            vlcdCCMSCDebito = parClasseEngrenagem.Data.FieldByName("cdContaCorrenteDebitoMSC").AsInteger
            vlcdCCMSCCredito = parClasseEngrenagem.Data.FieldByName("cdContaCorrenteCreditoMSC").AsInteger
            vlcdCCMSCOrigem = parClasseEngrenagem.Data.FieldByName("cdContaCorrenteorigemsaldoMSC").AsInteger

            ' Starts as invalid and is cleared only by the rules below. For any UF other than SC,
            ' MG or PE, an origin account that is not a current account is therefore rejected.
            Dim vlbContaOrigemInvalida As Boolean = True

            If ContaContabilEhContaCorrente(vlcdContaContabilOrigem) OrElse glbUFPrefeitura = "SC" OrElse glbUFPrefeitura = "MG" OrElse
                glbUFPrefeitura = "PE" Then

                ' SC needs idTipoCalculoValor = 1 when the origin account is not a current
                ' account. MG and PE always pass this test and face their own checks next.
                If ContaContabilEhContaCorrente(vlcdContaContabilOrigem) OrElse Not glbUFPrefeitura = "SC" OrElse
                    parDadosOrigem.FieldByName("idTipoCalculoValor").AsInteger = 1 Then

                    vlbContaOrigemInvalida = False

                    ' For MG with a non-current origin account, one of the TCE current accounts
                    ' must be 2. For PE it must be 1. For example, PE with TCE debit 1 and credit
                    ' 5 is accepted.
                    If Not ContaContabilEhContaCorrente(vlcdContaContabilOrigem) AndAlso glbUFPrefeitura = "MG" Then
                        If vlcdCCTCEDebito <> 2 AndAlso vlcdCCTCECredito <> 2 Then
                            vlbContaOrigemInvalida = True
                        End If
                    End If

                    If Not vlbContaOrigemInvalida AndAlso Not ContaContabilEhContaCorrente(vlcdContaContabilOrigem) AndAlso glbUFPrefeitura = "PE" Then
                        If vlcdCCTCEDebito <> 1 AndAlso vlcdCCTCECredito <> 1 Then
                            vlbContaOrigemInvalida = True
                        End If
                    End If

                End If
            End If

            If vlbContaOrigemInvalida Then
                parMensagemErro = "Não foi possível executar o lançamento (" & vlcdContaContabilDebito & ") D x (" & vlcdContaContabilCredito & ") C pois a conta origem (" & vlcdContaContabilOrigem & ") não pertence a uma Conta Corrente. Processo Cancelado."
                Return False
            End If

            ' Makes sure the engine data has a cdContrapartida field before the closing steps run.
            If Not parClasseEngrenagem.Data.FieldExists("cdContrapartida") Then
                parClasseEngrenagem.Data.AddField("cdContrapartida", enuContainerDataType.Integer)
            End If

            glfBuscarDadosdeEmpenhosdaContaOrigem = False
            ' SMS: 111226
            Dim vlExcecaoSP As Boolean = (glbUFPrefeitura = "SP" AndAlso glbExercicio >= 2019 AndAlso vlcdCCTCEDebito = 9 AndAlso
                                     vlcdCCMSCDebito = 109 AndAlso vlcdCCTCECredito = 14 AndAlso
                                     vlcdCCMSCCredito = 109) And vlcdCCMSCOrigem = 0

            ' Giving this SP combination a nonzero MSC origin lets it pass the vlcdCCMSCOrigem <>
            ' 0 test below. vlExcecaoSP also overrides the discarded-group test there.
            If vlExcecaoSP Then
                vlcdCCMSCOrigem = 14
            End If
            ' RO - SMS 174.459 - Exclusão dpk e dop por supavit financeiro de 2020
            vlExclusaoDDRxDDA2415xxxxxxxx36 = glbUFPrefeitura = "RO" AndAlso glbExercicio = 2021 AndAlso
                ((vlcdCCTCEDebito = 4 OrElse vlcdCCTCEDebito = 7) AndAlso
                vlcdCCMSCDebito = 107 OrElse
                (vlcdCCTCECredito = 4 OrElse vlcdCCTCECredito = 7) AndAlso
                vlcdCCMSCCredito = 107)

            ' With no TCE current account on either side, only the MSC closing can apply.
            If vlcdCCTCEDebito = 0 AndAlso vlcdCCTCECredito = 0 Then
                vldRetorno = True
            Else
                vldRetorno = EncerrarContaContabil(parClasseEngrenagem, vlcdContaContabilOrigem, parDadosOrigem, parMensagemErro)
            End If

            If Not vldRetorno Then
                Return False
            End If

            ' SMS 111480 - complemento da SMS 111226
            If (glbUFPrefeitura = "SP" AndAlso glbExercicio = 2018 AndAlso vlcdCCTCEDebito = 9 AndAlso
                                     vlcdCCMSCDebito = 107 AndAlso vlcdCCTCECredito = 14 AndAlso
                                     vlcdCCMSCCredito = 107) _
                                     And vlcdCCMSCOrigem = 0 Then
                vlcdContaContabilOrigem = fugRetornaContaContabilNivel("6.2.2.9.2.01.03.00.00.00")
                If vlcdContaContabilOrigem > 0 Then
                    vlcdCCMSCOrigem = 101
                End If
            End If

            vlbRetornoMSC = True

            ' The MSC closing runs only when an MSC current account is set on at least one side
            ' and an MSC origin exists. The origin account must not be in the discarded group
            ' unless the SP exception applies, and the CC01 exception must not have taken effect.
            If (vlcdCCMSCDebito <> 0 OrElse vlcdCCMSCCredito <> 0) AndAlso
               vlcdCCMSCOrigem <> 0 _
               AndAlso (Not CacheCadastrosMSC.ContaPertenceGrupoMSCDesconsideradas(vlcdContaContabilOrigem) _
                          OrElse vlExcecaoSP) _
               AndAlso Not vlbRetornoExcecao Then
                ' The newer path needs at least one TCE current account, because its rebuild works
                ' from TCE sequences.
                If Not vlExclusaoDDRxDDA2415xxxxxxxx36 AndAlso glbExercicio >= 2019 AndAlso
                   (vlcdCCTCEDebito <> 0 OrElse vlcdCCTCECredito <> 0) Then
                    ' SMS: 90674 - Ao serem mantidas as contas contábeis de resultado no MSC o processo do encerramento abaixo é desconsiderado com
                    ' exceção das contas do Exercicio Corrente que são geradas no TCE
                    vlbRetornoMSC = EncerrarContaContabilMSCAPartir2019(parClasseEngrenagem, vlcdCCTCEDebito, vlcdCCTCECredito, parMensagemErro)
                Else
                    vlbRetornoMSC = EncerrarContaContabilMSC(parClasseEngrenagem, vlcdContaContabilOrigem, parDadosOrigem, vlExcecaoSP, parMensagemErro)
                End If
            End If


            ' Runs before the MSC result is checked, so numbers used in this call are recorded
            ' even when the MSC closing failed. For example, if the first number fetched is 500
            ' and three rows are written, the counter ends at 502 and 503 is stored as the next
            ' number.
            If glfProximaNumeracaoMovimentoCC_TCE > 0 Then
                If Not fugAtualizaProximaNumeracao(enumProximaNumeracao.MovimentoCC_TCE, glfProximaNumeracaoMovimentoCC_TCE + 1, glbExercicio, -1) Then
                    Return False
                End If
            End If

            If Not vlbRetornoMSC Then
                Return False
            End If

            ' Execution gets here only when both closings succeeded, so this always returns True.
            Return vlbRetornoMSC AndAlso vldRetorno

        End If

        ' Reached only by the branch for entries without current accounts.
        Return vldRetorno
    End Function

    ''' <summary>
    ''' Does nothing and returns True when parnrSequencia is zero or when the rebuild leaves no
    ''' rows. Otherwise it writes one new MovimentoCC_TCE row per rebuilt row, linked to
    ''' parnrSequenciaVinculo.
    ''' </summary>
    Private Function funInsereMovimentoMSCRefeitoPeloMovimentoTCE(
            ByVal parDadosLancamento As clsContainer,
            ByVal parnrSequencia As Integer,
            ByVal parnrSequenciaVinculo As Integer,
            ByVal parMovimentoCCTCE As clsContainerDB,
            ByRef parMensagemErro As String) As Boolean

        If parnrSequencia > 0 Then
            If Not refazMovimentoMSCPeloMovimentoTCE(CType(parDadosLancamento.FieldByName("cdUnidadeGestora").AsInteger, Short),
                                    parnrSequencia, parnrSequenciaVinculo, parMensagemErro) Then
                Return False
            End If

            ' The rows come from glfRefazMovimentoMSCPeloMovimentoTCE as filled by the call above.
            If glfRefazMovimentoMSCPeloMovimentoTCE.Count > 0 Then
                ' The same container is reused across the four calls in
                ' EncerrarContaContabilMSCAPartir2019, so it is emptied first. Otherwise rows
                ' already executed by an earlier call would be written again.
                parMovimentoCCTCE.Data.DeleteAll()
                glfRefazMovimentoMSCPeloMovimentoTCE.MoveFirst()
                Do While Not glfRefazMovimentoMSCPeloMovimentoTCE.EOF
                    parMovimentoCCTCE.Data.Insert()
                    parMovimentoCCTCE.Data.LoadRecordFromContainer(glfRefazMovimentoMSCPeloMovimentoTCE)

                    subAtualizaCamposBasicosCC(parDadosLancamento,
                        parMovimentoCCTCE.Data.FieldByName("idSuperavitFinanceiro").AsString,
                        parnrSequenciaVinculo,
                        glfRefazMovimentoMSCPeloMovimentoTCE.FieldByName("idTipoValor").AsString,
                        glfRefazMovimentoMSCPeloMovimentoTCE.FieldByName("cdContaCorrenteTCE").AsInteger,
                        glfRefazMovimentoMSCPeloMovimentoTCE.FieldByName("cdContaContabil").AsInteger,
                        glfRefazMovimentoMSCPeloMovimentoTCE.FieldByName("dtAlteracao").AsDate,
                        glfRefazMovimentoMSCPeloMovimentoTCE.FieldByName("vlMovimento").AsCurrency,
                        parMovimentoCCTCE)

                    ' Each row gets a new number because the key is nrSequenciaCC_TCE and GeraId
                    ' is False, so the database does not assign one.
                    parMovimentoCCTCE.Data.FieldByName("nrSequenciaCC_TCE").AsInteger = funProximaNumeracaoMovimentoCCTCE()

                    glfRefazMovimentoMSCPeloMovimentoTCE.MoveNext()
                Loop
                If Not parMovimentoCCTCE.Executar Then
                    Return False
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Makes four rebuild calls, each with a source sequence and a link sequence. When both TCE
    ''' sides are set, source and link are the same: DD, DC, CD and CC. With only the debit side
    ''' set, the sources become DC, DC, CD and CD against the links DD, DC, CD and CC. With only the
    ''' credit side set, they become DD, DD, CC and CC. The method stops at the first failure, and
    ''' rows already executed by earlier calls stay written.
    ''' </summary>
    Private Function EncerrarContaContabilMSCAPartir2019(parDadosEngrenagem As clsEngrenagemContabil,
                                                         ByVal parCCTCE_Debito As Integer, ByVal parCCTCE_Credito As Integer,
                                                         ByRef parMensagemErro As String) As Boolean

        parMensagemErro = ""

        ' A single container is shared by all four calls; each call clears it before loading its
        ' own rows.
        Dim vlMovimentoCC_TCE As New clsContainerDB

        vlMovimentoCC_TCE.Inicializar("MovimentoCC_TCE", enuBancoFinanceira.MySQL, TipoParametro.Atualizacao)
        vlMovimentoCC_TCE.CamposChave = "nrSequenciaCC_TCE"
        vlMovimentoCC_TCE.GeraId = False

        If Not funInsereMovimentoMSCRefeitoPeloMovimentoTCE(parDadosEngrenagem.Data,
                If(parCCTCE_Credito = 0 AndAlso parCCTCE_Debito <> 0, glfnrSeqSaldoDebitoCredito, glfnrSeqSaldoDebitoDebito), glfnrSeqSaldoDebitoDebito, vlMovimentoCC_TCE, parMensagemErro) Then Return False
        If Not funInsereMovimentoMSCRefeitoPeloMovimentoTCE(parDadosEngrenagem.Data,
                If(parCCTCE_Debito = 0 AndAlso parCCTCE_Credito <> 0, glfnrSeqSaldoDebitoDebito, glfnrSeqSaldoDebitoCredito), glfnrSeqSaldoDebitoCredito, vlMovimentoCC_TCE, parMensagemErro) Then Return False
        If Not funInsereMovimentoMSCRefeitoPeloMovimentoTCE(parDadosEngrenagem.Data,
                If(parCCTCE_Debito = 0 AndAlso parCCTCE_Credito <> 0, glfnrSeqSaldoCreditoCredito, glfnrSeqSaldoCreditoDebito), glfnrSeqSaldoCreditoDebito, vlMovimentoCC_TCE, parMensagemErro) Then Return False
        If Not funInsereMovimentoMSCRefeitoPeloMovimentoTCE(parDadosEngrenagem.Data,
                If(parCCTCE_Credito = 0 AndAlso parCCTCE_Debito <> 0, glfnrSeqSaldoCreditoDebito, glfnrSeqSaldoCreditoCredito), glfnrSeqSaldoCreditoCredito, vlMovimentoCC_TCE, parMensagemErro) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Only the first call after EncerrarContas resets the counter reads the numbering table; every
    ''' later call adds one in memory. The table is updated once, at the end of EncerrarContas.
    ''' </summary>
    Private Function funProximaNumeracaoMovimentoCCTCE() As Integer
        If glfProximaNumeracaoMovimentoCC_TCE = 0 Then
            glfProximaNumeracaoMovimentoCC_TCE = fugObterProximaNumeracao(enumProximaNumeracao.MovimentoCC_TCE, CShort(glbExercicio), -1)
        Else
            glfProximaNumeracaoMovimentoCC_TCE += 1
        End If

        Return glfProximaNumeracaoMovimentoCC_TCE
    End Function

    ''' <summary>
    ''' Sets a field to the empty value for its type: Null6 for dates, an empty string for text and
    ''' zero for everything else.
    ''' </summary>
    Private Sub subApagaValorElementos(ByVal parCampo As clsContainerField)
        Select Case parCampo.DataType
            Case enuContainerDataType.Date
                parCampo.Value = VB6VariantMethods.Null6
            Case enuContainerDataType.String
                parCampo.Value = ""
            Case Else
                parCampo.Value = 0
        End Select

        ' The name is compared in upper case, so nrEmpenho matches in any casing. Its value is
        ' replaced by a six-zero string whatever its type.
        If UCase(parCampo.Name) = "NREMPENHO" Then
            parCampo.Value = "000000"
        End If
    End Sub

    ''' <summary>
    ''' When the origin and destination current accounts differ, clears each field whose common
    ''' element exists in the origin but not in the destination. If the destination has no elements,
    ''' nothing is cleared.
    ''' </summary>
    Private Sub subApagaValorElementosInexistentesCCDestino(ByVal parCCOrigem As Integer, ByVal parCCDestino As Integer, ByRef parInsereDados As clsContainerDB)
        If parCCOrigem <> parCCDestino Then
            ' Reads glfListaElementosComunsCCTCE, so it depends on EncerrarContas having loaded
            ' the list first.
            Dim vlElementosOrigem As List(Of ElementoContaCorrente) = glfListaElementosComunsCCTCE.FindAll(Function(vlItem) vlItem.cdContaCorrente = parCCOrigem)
            Dim vlElementosDestino As List(Of ElementoContaCorrente) = glfListaElementosComunsCCTCE.FindAll(Function(vlItem) vlItem.cdContaCorrente = parCCDestino)

            If vlElementosDestino.Count > 0 Then
                For Each vlElementoOrigem As ElementoContaCorrente In vlElementosOrigem
                    Dim vlbExisteNoDestino As Boolean = False

                    For Each vlElementoDestino As ElementoContaCorrente In vlElementosDestino
                        If vlElementoOrigem.ElementoComum.idElementoComum = vlElementoDestino.ElementoComum.idElementoComum Then
                            vlbExisteNoDestino = True
                            Exit For
                        End If
                    Next

                    If Not vlbExisteNoDestino Then
                        subApagaValorElementos(parInsereDados(vlElementoOrigem.ElementoComum.dsCampoElementoComum))
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Treats both Null6 and Nothing as empty, so date fields in either state get their default.
    ''' </summary>
    Private Function funCampoDataVazio(ByVal parCampo As clsContainerField) As Boolean
        Return VB6VariantMethods.IsNull6(parCampo.Value) OrElse parCampo.Value Is Nothing
    End Function

    ''' <summary>
    ''' Only date elements that are empty get a value; dates that are already set are never
    ''' overwritten.
    ''' </summary>
    Private Sub subAtualizaValorPadraoDatasContaCorrente(ByVal parCCDestino As Integer, ByRef parInsereDados As clsContainerDB)
        Dim vlElementosDestino As List(Of ElementoContaCorrente) = glfListaElementosComunsCCTCE.FindAll(Function(vlItem) vlItem.cdContaCorrente = parCCDestino)

        If vlElementosDestino.Count > 0 Then
            For Each vlElemento As ElementoContaCorrente In vlElementosDestino
                ' For element 64, the date becomes December 31 of dtAnoEmissao when that year is
                ' positive. If dtAnoEmissao is zero, it falls back to December 31 of the current
                ' exercise.
                If vlElemento.ElementoComum.idElementoComum = 64 Then
                    If funCampoDataVazio(parInsereDados(vlElemento.ElementoComum.dsCampoElementoComum)) Then
                        If parInsereDados("dtAnoEmissao").AsInteger > 0 Then
                            parInsereDados(vlElemento.ElementoComum.dsCampoElementoComum).AsDate = New Date(parInsereDados("dtAnoEmissao").AsInteger, 12, 31)
                        Else
                            parInsereDados(vlElemento.ElementoComum.dsCampoElementoComum).AsDate = New Date(glbExercicio, 12, 31)
                        End If
                    End If
                ElseIf vlElemento.ElementoComum.idElementoComum = 47 OrElse vlElemento.ElementoComum.idElementoComum = 54 OrElse
                       vlElemento.ElementoComum.idElementoComum = 56 OrElse vlElemento.ElementoComum.idElementoComum = 65 OrElse
                       vlElemento.ElementoComum.idElementoComum = 58 OrElse vlElemento.ElementoComum.idElementoComum = 61 Then
                    If funCampoDataVazio(parInsereDados(vlElemento.ElementoComum.dsCampoElementoComum)) Then
                        parInsereDados(vlElemento.ElementoComum.dsCampoElementoComum).AsDate = New Date(glbExercicio, 12, 31)
                    End If
                End If
            Next
        End If
    End Sub

End Class

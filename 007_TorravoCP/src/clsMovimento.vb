' Records one financial movement row through the application's movement services, in either the
' normal movement table or the restos table depending on TipoMovimento. Callers set the database
' and platform properties, call InicializaContainer to bind the container and fill defaults, fill
' the container's columns, and then call Executar. Executar copies the container into a view
' model, hands it to the matching service, and writes the values the view model holds afterwards
' back into the container. For normal movements with the matching type codes, it then posts the
' amount as a debit or a credit to the account balance. The other methods load an earlier
' movement's fields into the container, or read a few fields of a movement into a DTO.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils

''' <summary>
''' Wraps one clsContainerDB record. The database handles, platform, movement type and flags below
''' are read at call time by InicializaContainer and Executar, so they must be set before those
''' calls.
''' </summary>
Public Class clsMovimento
	'Variável com referência ao objeto de dados utilizados
	Dim cDados As New clsContainerDB

	'Variável com referência para a classe de banco utilizado para gravar no histórico
	Dim glfDataBaseMvto As DAODatabase
	''' <summary>
	''' Connection passed to the service's Adicionar call and used by the lookup query in
	''' CarregaContainerSistema.
	''' </summary>
	Dim glfDataBaseMvtoODBC As DAODatabase

	' PRB0037212 - 09/03/2012 - Inclusao da variavel, para definir a plataforma de banco que sera utilizado.
	Dim glfPlataForma As enuPlataforma

	'PRB0040242 02/12/2014 - inclusão na rotina executar que pode ser chamada da biblioteca do SIETI
	Dim glfcdTipoMovimentoOrigem As Short

	''' <summary>
	''' Copied onto the service object in Executar, so it defaults to producing the system log
	''' unless a caller turns it off.
	''' </summary>
	Dim glfGerarLogSistema As Boolean = True

	''' <summary>
	''' Descrição para o log
	''' </summary>
    ''' <remarks></remarks>
	Public Property DescricaoLog() As String = ""

	''' <summary>
	''' Define se o movimento é de Restos a Pagar ou não
	''' </summary>
	''' <remarks></remarks>
	Public Property TipoMovimento() As enumMovimento = enumMovimento.enuMovimento

	''' <summary>
	''' Define se o movimento atualiza o saldo contábil
	''' </summary>
	''' <remarks></remarks>
	Public Property AtualizaSaldoContabil() As Boolean

	''' <summary>
    ''' Determina o mês que será atualizada a movimentação, caso esta proriedade não seja atualizada, será considerado o mês da movimentação
    ''' </summary>
	''' <remarks></remarks>
	Public Property MesMovimentoSaldoContabil() As Short

    ''' <summary>
    ''' Propriedade container dados
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Data() As clsContainerDB
        Get
            ' Exposes the same container instance, so writes through Data change the record that
            ' Executar will save.
            Return cDados
        End Get
    End Property

    ''' <summary>
    ''' Determinar se o movimento é um estorno do processo contabil
    ''' </summary>
    ''' <remarks></remarks>
    Public Property EhMovimentoEstorno() As Boolean = False

    ''' <summary>
	''' Codigo do tipo de movimento de origem(DIREF ...)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks>
	''' CONSULTA DE ACORDO COM FICHAMENTO
	''' SELECT cdTipoMovimento FROM Movimento
	''' WHERE cdUnidadeGestora = ?
	''' AND nrSequencia = ?
	''' 
	''' SELECT cdTipoMovimento FROM MovimentoRestos
	''' WHERE cdUnidadeGestora = ?
	''' AND nrSequencia = ?
	''' </remarks>
	Public ReadOnly Property cdTipoMovimentoOrigem() As Short
		Get
			' Stays 0 until CarregaContainerSistema finds the earlier movement.
			cdTipoMovimentoOrigem = glfcdTipoMovimentoOrigem
		End Get
	End Property

	''' <summary>
	''' Rotina para inicializacao interna da classe
	''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        ' Removes every row from the container and inserts one empty row, so the next assignments
        ' fill a new record.
        cDados.Data.DeleteAll()
        cDados.Data.Insert()
    End Sub

    ''' <summary>
	''' atribui a Database do movimento
	''' </summary>
	''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property DataBaseMvto() As DAODatabase
		Set(ByVal Value As DAODatabase)
			' Read by InicializaContainer, so it must be assigned before that call to take effect.
			glfDataBaseMvto = Value
		End Set
	End Property

	''' <summary>
	''' atribui a Database do movimento
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Public WriteOnly Property DataBaseMvtoODBC() As DAODatabase
		Set(ByVal Value As DAODatabase)
			' Read by InicializaContainer, CarregaContainerSistema and Executar.
			glfDataBaseMvtoODBC = Value
		End Set
	End Property

    ''' <summary>
    ''' Descricao:  Propriedade publica de plataforma de banco para 
    '''             utilização na chamada das atividades de serviços de banco.
    ''' 
    '''             (Tipos de Plataforma: SQLServer e DB2)
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Plataforma() As enuPlataforma
        Set(ByVal value As enuPlataforma)
            ' The constructor defaults this to SQLServer, and InicializaContainer reads it when it
            ' binds the container.
            glfPlataForma = value
        End Set
    End Property


    ''' <summary>
    ''' Permitir processar o log
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public WriteOnly Property GerarLogSistema As Boolean
        Set(value As Boolean)
            ' Read only when Executar builds the service object, so it can be changed at any time
            ' before that call.
            glfGerarLogSistema = value
        End Set
    End Property

    ''' <summary>
    ''' Rotina para preenchimento das colunas
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InicializaContainer()
        ' Chooses the table definition from TipoMovimento at this moment, so TipoMovimento has to
        ' be set before this call.
        Select Case TipoMovimento
            Case enumMovimento.enuMovimento
                'Carrega a definicao do container
                '(Plataforma de banco de dados)
                cDados.InicializarDB("Movimento",
                                     glfDataBaseMvto,
                                     glfDataBaseMvtoODBC,
                                     glfPlataForma,
                                     enumSistema.CP,
                                     enuBancoFinanceira.DBMVTO)
            ' Uses the same connections and database as the normal case, but binds the container
            ' to the restos table.
            Case enumMovimento.enuMovimentoRestos
                'Carrega a definicao do container
                cDados.InicializarDB("MovimentoRestos",
                                     glfDataBaseMvto,
                                     glfDataBaseMvtoODBC,
                                     glfPlataForma,
                                     enumSistema.CP,
                                     enuBancoFinanceira.DBMVTO)
        End Select

        'Preenche o servico como insert
        cDados.Servico = enumContainerDBServico.enuInsert

        ' Set on every initialisation together with the insert service mode.
        cDados.UtilizaSegundosData = True

        'Inicializacao para todas as colunas determinadas abaixo
        cDados("nrEmpenho").AsString = "000000"
        ' Defaults for columns that both tables share: six zeros for the commitment number and "N"
        ' for the reconciliation flag. Callers can overwrite them afterwards.
        cDados("idMovConciliado").AsString = "N"

        'Preenche com o valor default as colunas que nao podem ser nulas
        If TipoMovimento = enumMovimento.enuMovimento Then cDados("inMovimentoRestos").AsInteger = 0
        ' Each table gets a default for a non-null column that only it has: inMovimentoRestos 0
        ' for normal movements and idBcteFinanceiro "N" for restos.
        If TipoMovimento = enumMovimento.enuMovimentoRestos Then cDados("idBcteFinanceiro").AsString = "N"

        ' Resets the per-movement flags, so any value set before InicializaContainer is lost and
        ' must be set again after it.
        EhMovimentoEstorno = False
        ' -1 means the month was not set, and FunAtualizaSaldoContaContabil tests for it when it
        ' picks the month to update.
        MesMovimentoSaldoContabil = -1

    End Sub

    ''' <summary>
    ''' Builds a new MovimentoViewModel and assigns it to the ByRef parameter, so the caller's
    ''' variable needs no instance beforehand. Every value comes from the container's current row.
    ''' </summary>
    Private Sub subPreencheObjetoMovimento(ByRef parMovimentoViewModel As MovimentoViewModel)

        'variaveis de data para trasformar o parametro texto para data
        Dim dtDocumento, dtVigenciaConjunto, dtVigenciaLancamento As Date

        'atribuindo valor 00:00:00 1-1-1900
        dtDocumento = #1/1/1900#
        dtVigenciaConjunto = #1/1/1900#
        ' 1 January 1900 stands in for any of the three dates whose column is an empty string, so
        ' the constructor always receives a Date.
        dtVigenciaLancamento = #1/1/1900#

        'Tratamento para preencher a data movimento caso esteja preenchida
        If cDados("DtDocumento").AsString <> "" Then
            ' The AsString test stops an empty column from being converted with AsDate. For
            ' example, an empty dtDocumento passes 1900-01-01.
            dtDocumento = cDados("DtDocumento").AsDate
        End If

        'Tratamento para preencher a data vigencia conjunto de lancamento caso esteja preenchida
        If cDados("dtVigenciaConjunto").AsString <> "" Then
            dtVigenciaConjunto = cDados("dtVigenciaConjunto").AsDate
        End If

        'Tratamento para preencher a data vigencia lancamento de lancamento caso esteja preenchida
        If cDados("dtVigenciaLancamento").AsString <> "" Then
            dtVigenciaLancamento = cDados("dtVigenciaLancamento").AsDate
        End If

        'Passa valor para os parametros do constructor de a acordo com a dataBaseArquivo
        parMovimentoViewModel = New MovimentoViewModel(cDados("NrFundamentoLegal").AsString,
                               cDados("CdEmenta").AsInteger,
                               cDados("CdAgencia").AsString,
                               cDados("idFundamentoLegal").AsInteger,
                               cDados("CdControleExclusao").AsInteger,
                               cDados("CdHistoricoSistema").AsInteger,
                               cDados("CdReceita").AsInteger,
                               cDados("DtMovimento").AsDate,
                               cDados("NrSequencia").AsInteger,
                               cDados("NrSequenciaSistema").AsInteger,
                               cDados("VlMovimento").AsCurrency,
                               cDados("CdUnidadeGestora").AsInteger,
                               cDados("CdDespesa").AsInteger,
                               cDados("NrComplHistorico").AsInteger,
                               cDados("CdHistoricoPadrao").AsInteger,
                               cDados("CdTipoMovimento").AsInteger,
                               cDados("CdContraPartida").AsInteger,
                               cDados("CdDespesaSecundaria").AsInteger,
                               cDados("IdFatoContabil").AsInteger,
                               cDados("NrControleFatoContabil").AsString,
                               cDados("IdBcteFinanceiro").AsString,
                               cDados("NrArtigoCaixa").AsInteger,
                               cDados("CdContaCorrente").AsString,
                               cDados("CdFonteRecurso").AsInteger,
                               cDados("CdAplicacao").AsInteger,
                               (If(cDados("CdUsuario").AsInteger = 0, glbcdUsuarioAutentica, cDados("CdUsuario").AsInteger)),
                               cDados("dtAnoEmissao").AsInteger,
                               cDados("NrEmpenho").AsString,
                               cDados("IdEmpenho").AsInteger,
                               cDados("IdMovConciliado").AsString,
                               cDados("InMovimentoRestos").AsInteger,
                               cDados("CdContaContabil").AsInteger,
                               cDados("CdObjetoDespesa").AsInteger,
                               cDados("NrSequenciaSubEmpenho").AsInteger,
                               cDados("CdFornecedor").AsInteger,
                               cDados("DtMesEmissaoEmpenho").AsInteger,
                               cDados("idDocumentoPagto").AsInteger,
                               cDados("nrDocumentoPagto").AsCurrency,
                               cDados("dtDiaConciliacao").AsInteger,
                               cDados("dtMesConciliacao").AsInteger,
                               cDados("vlReservado").AsCurrency,
                               cDados("Id_Fundamento_Legal").AsInteger,
                               cDados("inCorrecao").AsInteger,
                               cDados("CdBanco").AsInteger,
                               cDados("NrNotaReservaSaldo").AsInteger,
                               dtDocumento,
                               cDados("qtDiasAplicacao").AsInteger,
                               cDados("CdInscricao").AsString,
                               cDados("TpIdentificacao").AsInteger,
                               cDados("CdRetencao").AsInteger,
                               cDados("CdRegraMotor").AsString,
                               cDados("CdProtocoloIdentificacao").AsString,
                               cDados("IdSistema").AsInteger,
                               dtVigenciaConjunto,
                               cDados("IdConjuntoLancamento").AsInteger,
                               dtVigenciaLancamento,
                               cDados("IdLancamento").AsInteger,
                               cDados("IdTipoContaLCP").AsInteger,
                               cDados("CdContaLCP").AsInteger,
                               cDados("IdSuperavitFinanceiro").AsString,
                               cDados("IdDespesaConsumoImediato").AsInteger,
                               cDados("IdVPDPagaAntecipadamente").AsInteger,
                               cDados("nrSequenciaMovimentoVPD").AsInteger,
                               cDados("idReceitaReconhecidaPreviamente").AsInteger,
                               cDados("idStatusLiquidacao").AsInteger,
                               cDados("idTipoIntegracaoAR").AsInteger,
                               cDados("cdMontagemPagar").AsInteger,
                               cDados("idEstorno").AsInteger,
                               cDados("cdChaveValidacao").AsString,
                               cDados("idArrecadacaoRenuncia").AsInteger,
                               cDados("inProcessado").AsInteger,
                               cDados("inNaoProcessadoLiquidado").AsInteger,
                               cDados("dtMesRefAjusteDDR").AsInteger,
                               cDados("CD_UNIDADE_GESTORA_ORIGINAL").AsInteger,
                               cDados("ID_COMPLEMENTO_FONTE").AsInteger,
                               cDados("REGULARIZACAO_REPASSE").AsString,
                               cDados("EXERCICIO_REGULARIZACAO").AsInteger)

        ' When the movement is flagged as a reversal, this overrides the idEstorno taken from the
        ' container and sets it to 1. Otherwise the container value passed to the constructor is
        ' kept.
        If Me.EhMovimentoEstorno Then
            parMovimentoViewModel.idEstorno = 1
        End If

        ' The log description is set after construction, because the constructor takes no such
        ' argument.
        parMovimentoViewModel.DsDescricaoLog = DescricaoLog

        'DMS-46794 - [Nascente DecAns e Rreo 22.12] - [CP - Resposta INSS] - Adição tag COVID#19
        parMovimentoViewModel.COVID19 = cDados("COVID19").AsString

    End Sub

    ''' <summary>
    ''' Same pattern as the normal path but with the restos columns. A user code of 0 is replaced by
    ''' glbcdUsuarioAutentica here too.
    ''' </summary>
    Private Sub subPreencheObjetoMovimentoRestos(ByRef parMovimentoViewModel As MovimentoRestosViewModel)

        parMovimentoViewModel = New MovimentoRestosViewModel(
                    cDados("nrSequencia").AsInteger,
                    cDados("dtMovimento").AsDate,
                    cDados("cdDespesa").AsInteger,
                    cDados("cdHistoricoPadrao").AsInteger,
                    cDados("cdReceita").AsInteger,
                    cDados("cdDespesaSecundaria").AsInteger,
                    cDados("dtAnoEmissao").AsInteger,
                    cDados("nrEmpenho").AsString,
                    cDados("idEmpenho").AsInteger,
                    cDados("nrSequenciaSubempenho").AsInteger,
                    cDados("cdFornecedor").AsInteger,
                    cDados("nrComplHistorico").AsInteger,
                    cDados("dtMesEmissaoEmpenho").AsInteger,
                    cDados("idMovConciliado").AsString,
                    cDados("idBcteFinanceiro").AsString,
                    cDados("dtDiaConciliacao").AsInteger,
                    cDados("dtMesConciliacao").AsInteger,
                    cDados("nrArtigoCaixa").AsInteger,
                    cDados("vlReservado").AsCurrency,
                    cDados("idDocumentoPagto").AsInteger,
                    cDados("nrDocumentoPagto").AsCurrency,
                    cDados("cdObjetoDespesa").AsInteger,
                    cDados("nrFundamentoLegal").AsString,
                    cDados("idFundamentoLegal").AsInteger,
                    cDados("inCorrecao").AsInteger,
                    cDados("cdBanco").AsInteger,
                    cDados("cdAgencia").AsString,
                    cDados("cdContaCorrente").AsString,
                    cDados("cdEmenta").AsInteger,
                    cDados("cdCentroCusto").AsInteger,
                    cDados("nrNotaReservaSaldo").AsInteger,
                    cDados("vlMovimento").AsCurrency,
                    cDados("cdContaContabil").AsInteger,
                    cDados("cdContrapartida").AsInteger,
                    cDados("cdTipoMovimento").AsInteger,
                    cDados("dtDocumento").AsDate,
                    (If(cDados("CdUsuario").AsInteger = 0, glbcdUsuarioAutentica, cDados("CdUsuario").AsInteger)),
                    cDados("nrSequenciaSistema").AsInteger,
                    cDados("cdHistoricoSistema").AsInteger,
                    cDados("cdUnidadeGestora").AsInteger,
                    cDados("idFatoContabil").AsInteger,
                    cDados("nrControleFatoContabil").AsString,
                    cDados("cdMontagemPagar").AsInteger,
                    cDados("cdChaveValidacao").AsString,
                    cDados("idStatusLiquidacao").AsInteger,
                    cDados("idSistema").AsInteger,
                    cDados("cdRetencao").AsInteger,
                    cDados("cdProtocoloIdentificacao").AsString,
                    cDados("inProcessado").AsInteger,
                    cDados("inNaoProcessadoLiquidado").AsInteger
                )

        ' The log text travels on the view model to the restos service.
        parMovimentoViewModel.dsDescricaoLog = DescricaoLog

    End Sub


    ''' <summary>
    ''' Executa a gravação do movimento
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Executar() As Boolean

        ' Left without an instance on purpose, because the fill routine creates the object through
        ' its ByRef parameter.
        Dim objViewModelMovimento As MovimentoViewModel
        Dim objViewModelMovimentoRestos As MovimentoRestosViewModel

        ' Filled by FunAtualizaSaldoContaContabil only when the balance update fails.
        Dim parMensagemErro As String

        'Caso seja um movimento Normal
        If Me.TipoMovimento = enumMovimento.enuMovimento Then

            ' The container must already be initialised and filled, because every column is read
            ' here.
            subPreencheObjetoMovimento(objViewModelMovimento)

            Dim objMovimentoServico As New MovimentoServico(False)
            objMovimentoServico.GerarLogSistema = glfGerarLogSistema

            ' A False result returns at once, so neither the container write-back nor the balance
            ' update happens.
            Dim bExec = objMovimentoServico.Adicionar(objViewModelMovimento, glfDataBaseMvtoODBC, glbDataBasePAODBC)

            If Not bExec Then
                Return False
            End If

            ' Copies the fact-control number, sequence, financial indicator and protocol from the
            ' view model after Adicionar, so callers read them from Data.
            Me.Data("nrControleFatoContabil").AsString = objViewModelMovimento.NrControleFatoContabil

            Me.Data("nrSequencia").AsInteger = objViewModelMovimento.NrSequencia

            Me.Data("idBCTEFinanceiro").AsString = objViewModelMovimento.IdBcteFinanceiro

            Me.Data("CdProtocoloIdentificacao").AsString = objViewModelMovimento.CdProtocoloIdentificacao

            ' Runs only after Adicionar has returned True. A balance failure still makes Executar
            ' return False, after the message has been passed to the exception handler.
            If Not FunAtualizaSaldoContaContabil(parMensagemErro) Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecao(parMensagemErro)
                Return False
            End If

            'Caso seja um movimento de Restos 
        Else

            ' The restos path never calls FunAtualizaSaldoContaContabil, and it copies back three
            ' values but not CdProtocoloIdentificacao.
            subPreencheObjetoMovimentoRestos(objViewModelMovimentoRestos)

            Dim objMovimentoRestosServico As New MovimentoRestosServico(False)
            objMovimentoRestosServico.GerarLogSistema = glfGerarLogSistema
            Dim bExec = objMovimentoRestosServico.Adicionar(objViewModelMovimentoRestos, glfDataBaseMvtoODBC, glbDataBasePAODBC)

            If Not bExec Then
                Return False
            End If

            Me.Data("nrControleFatoContabil").AsString = objViewModelMovimentoRestos.nrControleFatoContabil

            Me.Data("nrSequencia").AsInteger = objViewModelMovimentoRestos.nrSequencia

            Me.Data("idBCTEFinanceiro").AsString = objViewModelMovimentoRestos.idBcteFinanceiro

        End If

        ' Reached only when the service call succeeded and, on the normal path, the balance step
        ' also succeeded.
        Return True

    End Function

	''' <summary>
	''' Decides whether the movement touches an account balance, on which side, and for which month,
	''' then calls the balance object. A movement that needs no update counts as success.
	''' </summary>
	Private Function FunAtualizaSaldoContaContabil(ByRef parMensagemErro As String) As Boolean

		Dim blnAtualizaDebito As Boolean = False
		Dim blnAtualizaCredito As Boolean = False
        ' Stays 0 unless a later branch assigns a month.
        Dim intMesAtualizacao As Short

		' Types 460, 463 and 464 mark a debit update, and 461, 462 and 465 mark a credit update.
		' Every other type sets neither flag.
		If cDados("cdTipoMovimento").AsInteger = 464 Or cDados("cdTipoMovimento").AsInteger = 460 Or cDados("cdTipoMovimento").AsInteger = 463 Then
			blnAtualizaDebito = True
		ElseIf cDados("cdTipoMovimento").AsInteger = 465 Or cDados("cdTipoMovimento").AsInteger = 461 Or cDados("cdTipoMovimento").AsInteger = 462 Then
			blnAtualizaCredito = True
		End If

        ' Skips the update, returning True, when the amount is zero, when AtualizaSaldoContabil is
        ' False, or when the type is in neither group. For example, type 470 with a value of 100
        ' skips.
        If cDados("vlMovimento").AsCurrency = 0 Or AtualizaSaldoContabil = False Or (blnAtualizaCredito = False And blnAtualizaDebito = False) Then
            FunAtualizaSaldoContaContabil = True
        Else

            ' Four of the six codes always post to month 0. Only 464 and 465 go on to the
            ' idBCTEFinanceiro checks.
            If cDados("cdTipoMovimento").AsInteger = 460 Or cDados("cdTipoMovimento").AsInteger = 461 Or cDados("cdTipoMovimento").AsInteger = 463 Or cDados("cdTipoMovimento").AsInteger = 462 Then
				intMesAtualizacao = 0
			ElseIf cDados("idBCTEFinanceiro").AsString = "M" Or cDados("idBCTEFinanceiro").AsString = "P" Then
				If glbUsaPCASP Then
					' With glbUsaPCASP on, indicator "M" or "P" posts to month 13. For example,
					' type 464 with "P" debits month 13.
					intMesAtualizacao = 13
				Else
                    ' With glbUsaPCASP off, the jump reaches the same month calculation as an
                    ' unrecognised indicator.
                    GoTo Registra

                End If
            ElseIf cDados("idBCTEFinanceiro").AsString = "F" Then
                If glbUsaPCASP Then
                    ' With glbUsaPCASP on, indicator "F" posts to month 14. For example, type 465
                    ' with "F" credits month 14.
                    intMesAtualizacao = 14
                Else
                    GoTo Registra
                End If

            Else
' Jump target shared by the default branch and the two non-PCASP cases.
Registra:

                ' Once MesMovimentoSaldoContabil holds anything other than -1, the month comes
                ' from the container's dtMesMovimento column rather than from the movement date.
                If MesMovimentoSaldoContabil <> -1 Then
                    intMesAtualizacao = cDados("dtMesMovimento").AsShort
                Else
                    ' Otherwise the calendar month of dtMovimento is used. For example, 15 March
                    ' gives 3.
                    intMesAtualizacao = Month(cDados("dtMovimento").AsDate)
                End If

            End If

            Dim objSaldoContaContabil As New objSaldoContaContabil


            ' The account, managing unit and log text come straight from the container and
            ' properties. The month is the value chosen above.
            objSaldoContaContabil.cdContaContabil = cDados("cdContaContabil").AsInteger
            objSaldoContaContabil.cdUnidadeGestora = cDados("cdUnidadeGestora").AsShort
            objSaldoContaContabil.DescricaoLog = DescricaoLog

            objSaldoContaContabil.dtMesMovimento = intMesAtualizacao

			'Caso o lancamento seja de credito
            If blnAtualizaCredito Then
                ' Exactly one side carries the amount. A credit type puts vlMovimento in vlCredito
                ' and 0 in vlDebito, and a debit type does the reverse. For example, 250.00 on
                ' type 464 gives debit 250.00 and credit 0.
                objSaldoContaContabil.vlDebito = 0
            Else
                objSaldoContaContabil.vlDebito = cDados("vlMovimento").AsCurrency

			End If

            'Caso o lancamento seja de credito
            If blnAtualizaCredito Then
                objSaldoContaContabil.vlCredito = cDados("vlMovimento").AsCurrency
            Else
                objSaldoContaContabil.vlCredito = 0
            End If

            ' The movement date and idSistema are passed alongside the object's fields. On failure
            ' the returned message is kept for the caller.
            If Not objSaldoContaContabil.funAtualizaRegistro_SaldoContaContabil(False, cDados("dtMovimento").AsDate, False, Nothing, Nothing, True, parMensagemErro, cDados("idSistema").AsShort) Then
                ' A semicolon is prefixed to the message before it is handed to the exception
                ' handler in Executar.
                parMensagemErro = ";" & parMensagemErro
                FunAtualizaSaldoContaContabil = False
            Else
                FunAtualizaSaldoContaContabil = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Rotina para busca os campos relacionados no container baseado no numero do documento SIAFI
    ''' </summary>
    ''' <remarks></remarks>
    '-----------------------------------------------------------------------------------------------
    Public Sub CarregaContainerSistema()
		'-----------------------------------------------------------------------------------------------

		Dim strSQL As String
		Dim rsRecordset As DAORecordset

        ' Does nothing unless nrSequenciaSistema points to an earlier movement. A value of 0
        ' leaves the container and the origin type unchanged.
        If cDados("nrSequenciaSistema").AsInteger <> 0 Then

			strSQL = "SELECT cdHistoricoSistema, cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria,"

			strSQL = strSQL & " cdObjetoDespesa, dtAnoEmissao, nrEmpenho, idEmpenho, nrSequenciaSubEmpenho, "

			strSQL = strSQL & " cdFornecedor, cdHistoricoPadrao, nrComplHistorico, dtMesEmissaoEmpenho, cdUsuario,"

			' The alias gives the origin row's type its own name, separate from the current
			' movement's cdTipoMovimento, so it can be read back into glfcdTipoMovimentoOrigem
			' below.
			strSQL = strSQL & " cdFonteRecurso, cdAplicacao, cdTipoMovimento as cdTipoMovimentoOrigem, "


			strSQL = strSQL & " dtDocumento, idDocumentoPagto, nrDocumentoPagto, nrNotaReservaSaldo "
			If Me.TipoMovimento = enumMovimento.enuMovimento Then
				strSQL = strSQL & " FROM Movimento"
			End If

            ' The unit and sequence are written into the SQL text as integers taken from the
            ' container.
            strSQL = strSQL & " WHERE cdUnidadeGestora = " & cDados("cdUnidadeGestora").AsInteger

            strSQL = strSQL & "   AND nrSequencia = " & cDados("nrSequenciaSistema").AsInteger
            ' Copies the matching row's columns into the container, then stores the origin type
            ' before closing the recordset. If the query reports no success, nothing is changed.
            If supConsultaSQL(strSQL, enumSistema.CP, glfDataBaseMvtoODBC, rsRecordset) Then
                cDados.Data.LoadRecordFromRecordset(rsRecordset)
                glfcdTipoMovimentoOrigem = rsRecordset("cdTipoMovimentoOrigem").Value
                rsRecordset.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Obtem os dados de movimentação financeira
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ObtemDados(ByVal parCdUnidadeGestora As Int16, ByVal parnrSequenciaSistema As Integer, ByRef parOutMovimentoDTO As MovimentoDTO) As Boolean

        ' Reads five columns of the movement identified by unit and sequence. Any exception is
        ' passed to the exception handler and the function returns False.
        Try
            Dim rsRecordset As New clsContainer

            Call CarregaSQL_Mvto(" SELECT dtMovimento, dtDocumento, nrDocumentoPagto, nrArtigoCaixa, cdHistoricoSistema" &
                                  "  FROM Movimento" &
                                 " WHERE cdUnidadeGestora = " & CStr(parCdUnidadeGestora) &
                                   "   AND nrSequencia = " & parnrSequenciaSistema,
                                 rsRecordset,
                                 False)
            ' When no row matches, parOutMovimentoDTO is left as the caller passed it.
            If Not rsRecordset.EOF Then
                parOutMovimentoDTO = New MovimentoDTO With {
                    .dtMovimento = rsRecordset.FieldByName("dtMovimento").AsDate,
                    .dtDocumento = rsRecordset.FieldByName("dtDocumento").AsDate,
                    .nrDocumentoPagto = rsRecordset.FieldByName("nrDocumentoPagto").AsInteger,
                    .nrArtigoCaixa = rsRecordset.FieldByName("nrArtigoCaixa").AsInteger,
                    .cdHistoricoSistema = rsRecordset.FieldByName("cdHistoricoSistema").AsInteger
                }
            End If

            ' Returns True whether or not a row was found, so callers must check the DTO to tell
            ' the two apart.
            ObtemDados = True

        Catch exErro As Exception
            ' Passes the exception to the shared handler before returning False.
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(exErro)
            ObtemDados = False
        End Try


    End Function

    '-----------------------------------------------------------------------------------------------
    Private Sub Class_Initialize_VB6()
        '-----------------------------------------------------------------------------------------------
        'Determinacao das propriedades usadas para identificar o registro
        cDados.CamposChave = "cdUnidadeGestora,nrSequencia"

    End Sub

    '-----------------------------------------------------------------------------------------------
    Public Sub New()
        '-----------------------------------------------------------------------------------------------

        glfDataBaseMvto = glbDatabaseMvto
        ' Starts from the global connections, which the DataBaseMvto and DataBaseMvtoODBC setters
        ' can replace before InicializaContainer.
        glfDataBaseMvtoODBC = glbDatabaseMvtoODBC

        ' PRB0037212 - 09/03/2012 - Atribuicao da variavel, que recebe qual banco que sera utilizado.
        glfPlataForma = enuPlataforma.SQLServer

        ' Origin type starts at 0 until CarregaContainerSistema loads a row.
        glfcdTipoMovimentoOrigem = 0

        ' Sets the container's key fields to unit plus sequence once, at construction.
        Class_Initialize_VB6()

    End Sub
End Class

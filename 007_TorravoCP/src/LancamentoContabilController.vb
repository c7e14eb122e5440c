' Serves the accounting-entry screen. It checks the management unit (UG) and the movement date,
' loads a standard entry (LCP) and resolves its debit and credit accounts, projects balances, and
' posts or reverses entries inside a database transaction. Most methods report on two channels. A
' False return marks a failure. True with a non-empty parMensagem marks a business impediment that
' the caller must show. The debit and credit ITipoContabilizacao properties are shared state: the
' constructor fills both with ContaContabilServico, ObterLCP replaces them with the LCP's own
' types, and every debit/credit query afterwards uses whatever was set last.
Imports Torravo.FMCP.Dominio
Imports SULibrary
Imports GARMETIX.Financeira.Utils.TratamentoExcecoes


Public Class LancamentoContabilController
    Implements IDisposable
    ''' <summary>
    ''' Backing fields for the two accounting-type objects; the constructor fills them and ObterLCP
    ''' overwrites them.
    ''' </summary>
    Dim glfTipoContabilDebito As ITipoContabilizacao
    Dim glfTipoContabilCredito As ITipoContabilizacao
    Public Property TipoContabilDebito As ITipoContabilizacao
        Set(ByVal value As ITipoContabilizacao)
            glfTipoContabilDebito = value
        End Set
        Get
            Return glfTipoContabilDebito
        End Get
    End Property

    Public Property TipoContabilCredito As ITipoContabilizacao
        Set(ByVal value As ITipoContabilizacao)
            glfTipoContabilCredito = value
        End Set
        Get
            Return glfTipoContabilCredito
        End Get
    End Property

    
    ''' <summary>
    ''' Run by the constructor so that the debit and credit methods have an object to call before
    ''' ObterLCP supplies the LCP-specific types.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        Me.TipoContabilDebito = New Torravo.FMCP.Dominio.ContaContabilServico
        Me.TipoContabilCredito = New Torravo.FMCP.Dominio.ContaContabilServico
    End Sub

    ''' <summary>
    ''' Run from Dispose; after it, any debit/credit method that calls through these properties
    ''' works on Nothing.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        Me.TipoContabilDebito = Nothing
        Me.TipoContabilCredito = Nothing
    End Sub

    ''' <summary>
    ''' Returns True whenever no exception occurs, even when the UG is blocked; the block is
    ''' reported only through parMensagem, so callers must test the message as well as the result.
    ''' </summary>
    Public Function ValidarFormaContabilizacao(ByRef parMensagem As String) As Boolean
        Try
            parMensagem = ""

            ' O Lançamento Contábil (module modConstantesGerais) só é utilizada se o Executante estiver criando a versão do orçamento
            If funBuscaIdFormaContabilizacaoUG(glbCdUgCriacao) = 2 Then ' 2 - descentralizado: a UG tem que deter o orçamento
                ' Only a False answer for the creating UG sets the impediment message; execution
                ' still reaches Return True.
                If funVerificaMesBloqueado(Val(glbCdUgCriacao), , , False) = False Then
                    parMensagem = "Para uma UG com forma de contabilização descentralizada é necessário que o orçamento esteja aprovado para utilização da funcionalidade de Lançamento Contábil."
                End If
            End If

            Return True
        Catch ex As Exception
            parMensagem = "Ocorreu erro ao validar unidade gestora descentralizada."
            Return False
        End Try
    End Function

    ''' <summary>Obtém unidade gestora informada no login/menu de seleção.</summary>
    ''' <param name="parUnidadeGestoraPadrao">UG informada no menu de selelção/login</param>
    Public Sub ObterUnidadeGestoraPadrao(ByRef parUnidadeGestoraPadrao As UnidadeGestoraDTO)
        ' A fresh DTO always replaces whatever the caller passed in.
        parUnidadeGestoraPadrao = New UnidadeGestoraDTO

        ' A permission value of 9999 selects the creating UG; any other value uses the permitted
        ' UG itself. Either code is padded to four digits, so 12 becomes "0012".
        If glbPermissaoUG = 9999 Then
            parUnidadeGestoraPadrao.cdUnidadeGestora = VBLibrary.VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            parUnidadeGestoraPadrao.dsUnidadeGestora = glbdsUGCriacao
        Else
            parUnidadeGestoraPadrao.cdUnidadeGestora = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            parUnidadeGestoraPadrao.dsUnidadeGestora = glbdsPermissaoUG
        End If

    End Sub
    Public Function ConsultarUnidadeGestora(parcdUnidadeGestoraInformada As Short, ByRef parCdUnidadeGestora As Short, ByRef parMensagem As String) As Boolean
        On Error GoTo Trata
        Dim svcUG As New Torravo.FMCP.Dominio.UnidadeGestoraServico
        ' A False from the service leaves through Exit Function, giving False with parMensagem
        ' untouched; only a runtime error sets the message.
        If Not svcUG.Consultar(parcdUnidadeGestoraInformada, parCdUnidadeGestora) Then Exit Function
        On Error GoTo 0
        ' Returning here keeps the success path from falling into the Trata label.
        Return True
Trata:
        parMensagem = "Ocorreu um erro ao consultar a unidade gestora."
    End Function

    Public Function ValidarDataMovimento(parCdUnidadeGestora As Short, pardtMovimento As Date, ByRef parMensagem As String, Optional parFuncionalidade As GARMETIX.Financeira.Dominio.enumEngrenagem = 0) As Boolean
        Dim factValidacaoDataMovimento As New FactoryDataMovimento
        Dim coValidacaoDataMovimento As JalbeniaInfra.IColecao
        ' The factory builds the ordered set of date checks for this UG and date; if it fails, the
        ' function returns False.
        If Not factValidacaoDataMovimento.ObterValidacao(parCdUnidadeGestora, pardtMovimento, parMensagem, coValidacaoDataMovimento) Then
            Exit Function
        End If
        Dim validacaoDataMovimento As IValidacaoDataMovimento
        For Each validacaoDataMovimento In coValidacaoDataMovimento
            ' The first check that fails ends the function with False.
            If Not validacaoDataMovimento.Valida(parMensagem, parFuncionalidade) Then
                Exit Function
            End If

            ' The first check that sets a message stops the later ones, so it is not overwritten;
            ' the function still returns True.
            If parMensagem <> "" Then
                Exit For
            End If
        Next

        Return True
    End Function
    ''' <summary>
    ''' parHabilita becomes True only when the validator leaves no message. If Valida itself fails,
    ''' the function returns False and parHabilita keeps its old value. The message is local and
    ''' never reaches the caller.
    ''' </summary>
    Public Function HabilitarImplamentacaoSaldo(pardtMovimento As Date, ByRef parHabilita As Boolean) As Boolean
        Dim validadorImplantacaoSaldo As New ValidacaoImplantacaoSaldo
        Dim parMensagem As String = ""

        ' The date must be handed to the validator before Valida runs.
        validadorImplantacaoSaldo.Contrutor(pardtMovimento)
        If Not validadorImplantacaoSaldo.Valida(parMensagem) Then Exit Function
        parHabilita = parMensagem = ""

        Return True
    End Function

    ''' <summary>
    ''' Obtém Lançamento contábil padrão obedecendo à regra de busca: decrescente de vigência e decrescente de existência de programação orçamentária.
    ''' A regra de negócio encapsulada na camada de domínio foi alterada para garantir que LCPs com programação orçamentária devem ser escolhidas primeiro, de modo a possibilitar a validação de saldo. Caso um LCP seja 
    ''' escolhido sem programação dentro do escopo do orçamento, os lançamentos contábeis gerados, ao serem refletidos no saldo orçamentária, estariam gerando saldo positivo indesejável, pois a programação é a base (inicial) 
    ''' para o cálculo de saldo e esta era inexistente segundo os parâmetros escolhidos. Portanto, a funcionalidade Lançamento Contábil necessita que a validação de saldo para a despesa seja sempre realizada para mitigar o risco
    ''' de ocorrência de orçamento executado com saldo positivo indesejável. Essa regra é responsabilidade da Unidade Operante que estará consumindo a interface do domínio. 
    ''' O parâmetro ParImplantacaoSaldo foi introduzido para delegar à Unidade Operante a inclusão de parâmetro adicional em seu contexto de negócio, a fim de que os lançamentos sem programação não sejam permitidos.
    ''' A regra geral está especificada na STEC9212, campo Importância da Validação, tópico 4. 
    ''' </summary>
    ''' <param name="paridLCP">Id do LCP selecionado</param>
    ''' <param name="parDtVigencia">Data da Nota informada na tela de dados gerais ou Data do movimento corrente/servidor</param>
    ''' <param name="parImplantacaoSaldo">Obtém se o processo está com implantação de saldo ativa.</param>
    ''' <param name="parDadosLCP">Dados do LCP encontrado</param>
    ''' <param name="parMensagem">Mensagem de erro.</param>
    Public Function ObterLCP(parCdUnidadeGestora As Short, paridLCP As Integer, parDtVigencia As Date, parImplantacaoSaldo As Boolean, ByRef parDadosLCP As LanContabilPadronizadoDTO, ByRef parMensagem As String) As Boolean
        Dim svcLCP As New LanContabilPadronizadoService
        Dim validacaoLCP As IValidacaoLCP
        Dim factoryValidacaoLCP As New FactoryValidacaoLCP

        ' Order matters: load the LCP, run its checks, then resolve the debit side and then the
        ' credit side. Every step stops on failure (False) or on a message (True).
        If Not svcLCP.Obter(parCdUnidadeGestora, paridLCP, parDtVigencia, parDadosLCP, parMensagem) Then Exit Function
        If parMensagem <> "" Then Return True

        Dim validacoes As JalbeniaInfra.IColecao
        ' The factory's own result is not checked; parImplantacaoSaldo decides which LCP checks
        ' are included.
        factoryValidacaoLCP.ObterValidacao(parImplantacaoSaldo, validacoes)
        For Each validacaoLCP In validacoes
            If Not validacaoLCP.Valida(parDadosLCP, parMensagem) Then Exit Function
            If parMensagem <> "" Then Exit For
        Next

        Dim contaContabilDebito As ContaContabilDTO
        Dim idSistemaContaCredito As Int16

        TipoContabilDebito = parDadosLCP.TipoContabilizacaoDebito
        ' -1 stands for "no debit account resolved" and is what the credit validation receives
        ' when the debit type is synthetic.
        idSistemaContaCredito = -1

        ' Only non-synthetic types have their account loaded and validated; a synthetic debit
        ' leaves idSistemaContaCredito at -1.
        If Not TipoContabilDebito.EhSintetica() Then
            If Not ObterContaContabilDebito(parCdUnidadeGestora, parDtVigencia, TipoContabilDebito.ContaContabil.cdConta, -1, parImplantacaoSaldo, contaContabilDebito, parMensagem) Then Exit Function
            If parMensagem <> "" Then Return True
            ' The debit account's system id is carried to the credit side: a debit account with
            ' idSistemaConta 3 makes the credit validation receive 3.
            idSistemaContaCredito = contaContabilDebito.idSistemaConta
        End If

        ' The credit type is replaced only after the debit side passed, so an early exit leaves
        ' the old credit type in place.
        TipoContabilCredito = parDadosLCP.TipoContabilizacaoCredito
        If Not TipoContabilCredito.EhSintetica() Then

            ' The credit account is written into the same local DTO; the debit data is no longer
            ' needed once its system id has been copied.
            If Not ObterContaContabilCredito(parCdUnidadeGestora, parDtVigencia, TipoContabilCredito.ContaContabil.cdConta, idSistemaContaCredito, parImplantacaoSaldo, contaContabilDebito, parMensagem) Then Exit Function
            If parMensagem <> "" Then Return True

        End If

        Return True
    End Function

    ''' <summary>
    ''' Opens the LCP search form in date-entry mode. A cancelled form returns False and leaves
    ''' paridLCP unchanged; the Using block disposes the form in both cases.
    ''' </summary>
    Public Function ConsultarLCP(pardtMovimento As Date, ByRef paridLCP As Integer) As Boolean
        Dim paridLancamentoModelo As Integer

        Using frm As New Torravo.CP.frmArgumentosPesquisaCLP_LCP
            If Not frm.MostraTela(enuTipoTelaArgumentoPesquisa.enuInformaData, pardtMovimento, paridLancamentoModelo) Then
                Return False
            End If
        End Using

        paridLCP = paridLancamentoModelo
        Return True
    End Function


    Public Function ObterUnidadeGestora(parCdUnidadeGestora As Short, ByRef parDadosUnidadeGestora As UnidadeGestoraDTO, ByRef parMensagem As String) As Boolean
        On Error GoTo trata
        parMensagem = ""
        Dim objENA_UnidadeGestora As New clsUnidadeGestora
        Dim FactoryValidacaoUG As New Torravo.FMCP.FactoryValidacaoUG
        Dim ValidaUG As Torravo.FMCP.IValidacaoUG
        Dim ValidacoesUG As JalbeniaInfra.IColecao
        ' A False from the loader exits with False; a loader message returns True without running
        ' the UG checks.
        If Not objENA_UnidadeGestora.ObterUnidadeGestora(parCdUnidadeGestora, parDadosUnidadeGestora, parMensagem) Then Exit Function
        If Not parMensagem = "" Then Return True


        ' The checks are built from the loaded UG data, so they depend on this load having run
        ' first.
        FactoryValidacaoUG.ObterValidacao(parDadosUnidadeGestora, ValidacoesUG)
        For Each ValidaUG In ValidacoesUG
            ' A failing check only stops the loop; the function still returns True, with any
            ' message it set.
            If Not ValidaUG.Valida(parMensagem) Then
                Exit For
            End If
            If Not parMensagem = "" Then
                Exit For
            End If
        Next


        On Error GoTo 0
        Return True
' A runtime error lands here, where nothing is set, so the caller gets False with parMensagem as
' it stood.
trata:

    End Function

    ''' <summary>
    ''' Retorna um LCP padrão de débito a partir de parâmetros da regra de negócio informados.
    ''' </summary>
    ''' <param name="parCdUnidadeGestora">UG informada</param>
    ''' <param name="pardtMovimento">data informada na Nota de Lançamento</param>
    ''' <param name="paridSistemaContaCredito">Id do sistema encontrado do LCP de crédito encontrado.</param>
    ''' <param name="parcdContaContabil">LCP de débito encontrado</param>
    ''' <param name="parMensagem">Mensagem</param>
    ''' <param name="parGrupoAssunto">Assunto do lançamento</param> 
    Public Function ConsultarContaContabilDebito(parCdUnidadeGestora As Short, pardtMovimento As Date, paridSistemaContaCredito As Int16, ByRef parcdContaContabil As Integer, ByRef parMensagem As String, parGrupoAssunto As Object) As Boolean
        Try
            ' The same code variable is passed in the first position and in the result position.
            ' The query runs against whichever debit type was set last, the default service or the
            ' LCP's type.
            Return TipoContabilDebito.Consultar(parcdContaContabil, parCdUnidadeGestora, pardtMovimento, paridSistemaContaCredito, parcdContaContabil, parMensagem, parGrupoAssunto)
        Catch ex As Exception
            parMensagem = "Ocorreu erro ao consultar a conta contábil."
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Obtém Conta Contábil em uma devida vigência, sistema conta, unidade gestora e com base na forma de execução orçamentária.
    ''' </summary>
    ''' <param name="parCdUnidadeGestora">UG informada na nota de lançamento atual</param>
    ''' <param name="parDtVigencia">Data de vigência do Lançamento Contábil corrente.</param>
    Public Function ObterContaContabilDebito(parCdUnidadeGestora As Short, parDtVigencia As Date, parcdContaContabil As Integer, paridSistemaConta As Int16, parImplantacaoSaldo As Boolean, ByRef parContaContabil As ContaContabilDTO, ByRef parMensagem As String) As Boolean
        On Error GoTo trata
        ' Loads the account and then validates it against the UG, date, opposite side's system id
        ' and balance-implantation flag. Each step stops on failure or on a message.
        If Not TipoContabilDebito.Obter(parCdUnidadeGestora, parcdContaContabil, parDtVigencia, parContaContabil, parMensagem) Then Exit Function
        If parMensagem <> "" Then Return True
        If Not TipoContabilDebito.Valida(parCdUnidadeGestora, parDtVigencia, parContaContabil, paridSistemaConta, parImplantacaoSaldo, parMensagem) Then Exit Function
        If parMensagem <> "" Then Return True


        On Error GoTo 0
        Return True
trata:
        ' Reached only from a runtime error; it sets a generic message and returns False.
        parMensagem = "Ocorreu erro ao obter a conta contábil."
    End Function

    ''' <summary>
    ''' Reflects the debit type set last, so its answer changes after ObterLCP.
    ''' </summary>
    Public Function ContaContabilDebitoEhSintetica() As Boolean
        Return TipoContabilDebito.EhSintetica
    End Function

    Public Function ObterCodigoContaDebitoTipoContabilizacao() As Integer
        Return TipoContabilDebito.ObterCodigoContablizacao
    End Function

    ''' <summary>
    ''' Retorna um LCP padrão de crédito a partir de parâmetros da regra de negócio informados.
    ''' </summary>
    ''' <param name="parCdUnidadeGestora">UG informada</param>
    ''' <param name="pardtMovimento">data informada na Nota de Lançamento</param>
    ''' <param name="paridSistemaContaDebito">Id do sistema encontrado do LCP de débito encontrado.</param>
    ''' <param name="parcdContaContabil">LCP de crédito encontrado</param>
    ''' <param name="parMensagem">Mensagem</param>
    ''' <param name="parGrupoAssunto">Assunto do lançamento</param>
    Public Function ConsultarContaContabilCredito(parCdUnidadeGestora As Short, pardtMovimento As Date, paridSistemaContaDebito As Int16, ByRef parcdContaContabil As Integer, ByRef parMensagem As String, parGrupoAssunto As Object) As Boolean
        Try
            ' Mirrors the debit query and uses whichever credit type was set last.
            Return TipoContabilCredito.Consultar(parcdContaContabil, parCdUnidadeGestora, pardtMovimento, paridSistemaContaDebito, parcdContaContabil, parMensagem, parGrupoAssunto)
        Catch ex As Exception
            parMensagem = "Ocorreu erro ao consultar a conta contábil."
            Return False
        End Try
    End Function


    ''' <summary>Obtém Conta Contábil em uma devida vigência, sistema conta, unidade gestora e com base na forma de execução orçamentária</summary>
    ''' <param name="parCdUnidadeGestora">UG informada na nota de lançamento atual</param>
    ''' <param name="parDtVigencia">Data de vigência do Lançamento Contábil corrente.</param>
    Public Function ObterContaContabilCredito(parCdUnidadeGestora As Short, parDtVigencia As Date, parcdContaContabil As Integer, paridSistemaConta As Int16, parImplantacaoSaldo As Boolean, ByRef parContaContabil As ContaContabilDTO, ByRef parMensagem As String) As Boolean
        On Error GoTo trata
        ' Same two-step load-then-validate sequence as the debit side, applied to the credit type.
        If Not TipoContabilCredito.Obter(parCdUnidadeGestora, parcdContaContabil, parDtVigencia, parContaContabil, parMensagem) Then Exit Function
        If parMensagem <> "" Then Return True
        If Not TipoContabilCredito.Valida(parCdUnidadeGestora, parDtVigencia, parContaContabil, paridSistemaConta, parImplantacaoSaldo, parMensagem) Then Exit Function
        If parMensagem <> "" Then Return True


        On Error GoTo 0
        Return True
trata:
        parMensagem = "Ocorreu erro ao obter a conta contábil."
    End Function

    ''' <summary>
    ''' Reflects the credit type set last, so its answer changes after ObterLCP.
    ''' </summary>
    Public Function ContaContabilCreditoEhSintetica() As Boolean
        Return TipoContabilCredito.EhSintetica
    End Function

    Public Function ObterCodigoContaCreditoTipoContabilizacao() As Integer
        Return TipoContabilCredito.ObterCodigoContablizacao
    End Function

    Public Function ObterContaCorrente_TCE(parcdContaContabil As Integer, ByRef parTemContaCorrente As Boolean, ByRef parcdContaCorrente As Short, ByRef parMensagem As String) As Boolean
        Dim svcContaCorrente As New ContaCorrenteServico
        ' The outputs are cleared first, so a failed lookup leaves "no current account" and code 0
        ' rather than stale values.
        parTemContaCorrente = False
        parcdContaCorrente = 0
        If Not svcContaCorrente.ObterContaCorrenteTCE(parcdContaContabil, parTemContaCorrente, parcdContaCorrente, parMensagem) Then Exit Function

        Return True
    End Function

    Public Function ObterContaCorrente_MSC(parcdContaContabil As Integer, ByRef parTemContaCorrente As Boolean, ByRef parcdContaCorrente As Short, ByRef parMensagem As String) As Boolean
        Dim svcContaCorrente As New ContaCorrenteServico
        ' Same clearing as the TCE lookup, so a failed lookup never returns stale values.
        parTemContaCorrente = False
        parcdContaCorrente = 0
        If Not svcContaCorrente.ObterContaCorrenteMSC(parcdContaContabil, parTemContaCorrente, parcdContaCorrente, parMensagem) Then Exit Function

        Return True
    End Function

    ''' <summary>
    ''' parMensagem is passed by value, so messages set by the service are seen only by the check
    ''' below and never reach the caller.
    ''' </summary>
    Public Function ConsultarContaCorrente(parCdUnidadeGestora As Short, parcdContaCorrente As Short, parNrSequencia As Integer, parMensagem As String, ByRef parMovimentacao As SULibrary.clsContainer) As Boolean
        Dim svcContaCorrente As New ContaCorrenteServico
        Dim coListaElementos As SULibrary.clsContainer
        If Not svcContaCorrente.ObterElementos(parcdContaCorrente, coListaElementos, parMensagem) Then Exit Function
        If parMensagem <> "" Then Return True
        ' The movement lookup for the UG and sequence needs the element list loaded in the
        ' previous step.
        If Not svcContaCorrente.ObterMovimentacao(parCdUnidadeGestora, parNrSequencia, parcdContaCorrente, coListaElementos, parMovimentacao) Then Exit Function
        Return True
    End Function

    ''' <summary>Obtém se a UG está configurada para tratar artigo caixa.</summary>
    ''' <param name="parMensagem">Possível mensagem de erro/impedimento.</param>
    ''' <param name="parUsaArtigoCaixa">Informação se utiliza o fluxo de Artigo Caixa.</param>
    Public Function UsaArtigoCaixa(ByRef parMensagem As String, ByRef parUsaArtigoCaixa As Boolean) As Boolean
        On Error GoTo Trata

        Dim svcArtigoCaixa As New ArtigoCaixaServico

        ' A False from the service returns False with its own message; only runtime errors receive
        ' the generic text below.
        If Not svcArtigoCaixa.UsaArtigoCaixa(parMensagem, parUsaArtigoCaixa) Then Exit Function
        Return True

Trata:
        parMensagem = "Ocorreu erro para tratar Artigo Caixa. (Entre em contato com o técnico)."

    End Function
    Public Function ObtemNumeroInicialArtigoCaixa(ByRef parMensagem As String, ByRef parnrInicialArtigoCaixa As Integer) As Boolean
        On Error GoTo trata

        Dim svcArtigoCaixa As New ArtigoCaixaServico

        ' A service failure keeps the service's message; a runtime error replaces it with the
        ' generic one.
        If Not svcArtigoCaixa.ObtemNumeroInicialArtigoCaixa(parMensagem, parnrInicialArtigoCaixa) Then Exit Function
        Return True

trata:
        parMensagem = "Ocorreu erro para obter a sequência do Artigo Caixa."
    End Function


    Public Function ValidaNumeroArtigoCaixa(parnrArtigoCaixa As Short, ByRef parMensagem As String) As Boolean
        Dim svcArtigoCaixa As New ArtigoCaixaServico
        ' A False from the service falls through to the default False return.
        If svcArtigoCaixa.ValidaNumeroArtigoCaixa(parnrArtigoCaixa, parMensagem) Then

            Return True
        End If
    End Function
    ''' <summary>Lança um Lançamento Contábil</summary>
    Public Function Lancar(parLancamentoDTO As LancamentoContabilDTO, ByRef parOutnrSequenciasGerada As String, ByRef parOutMensagem As String) As Boolean
        Try
            parOutMensagem = ""

            Dim validador As New LancamentoValidacao
            ' A False from validation ends the call before any transaction is opened.
            If Not validador.ValidaLancamento(parLancamentoDTO, parOutMensagem) Then
                Return False
            End If

            ' Here a validation message counts as failure, unlike the methods that return True
            ' with a message.
            If parOutMensagem <> "" Then
                Return False
            End If

            Dim imprimirAutenticacao As Boolean

            Dim adapter As ILancamentoContabilAdapter = New LancamentoContabilLegado

            ' habilita begin tran 
            sugBeginTrans()

            ' The multi-user lock is taken after the transaction starts.
            SugBloqueiaAcessoMultiUsuario()

            If Not adapter.Lancar(parLancamentoDTO, parOutnrSequenciasGerada, parOutMensagem, imprimirAutenticacao) Then
                ' Failures and messages from the adapter are handed to sugRepassaMensagemExcecao;
                ' if it raises, the Catch below rolls back.
                sugRepassaMensagemExcecao(parOutMensagem)
            End If

            If Not String.IsNullOrWhiteSpace(parOutMensagem) Then
                sugRepassaMensagemExcecao(parOutMensagem)
            End If

            ' commitar tran
            sugCommitTrans()

            If imprimirAutenticacao Then
                If Not funImprimeAutenticacaoDocumento() Then
                    sugRepassaMensagemExcecao("Não foi possível autenticar o documento.")
                End If
            End If

            Return True
        Catch ex As Exception
            ' Any exception in the block returns its message and rolls back.
            parOutMensagem = ex.Message
            sugRollback()
            Return False
        End Try

    End Function

    Public Function Estornar(parEstornoDTO As EstornoContabilDTO, ByRef parOutnrSequenciasGerada As String, ByRef parMensagem As String) As Boolean
        Dim validador As New LancamentoValidacao
        Dim adapter As ILancamentoContabilAdapter
        Dim impressaoNota As New clsLancamentoContabil
        Dim imprimirAutenticacao As Boolean

        On Error GoTo trata
        ' Errors during validation go to trata; a validation message returns True without posting
        ' anything.
        If Not validador.ValidaEstorno(parEstornoDTO, parMensagem) Then Exit Function
        If parMensagem <> "" Then Return True
        On Error GoTo 0

        adapter = New LancamentoContabilLegado

        ' From here until handlers are switched off, an error jumps to Erro, which rolls back.
        On Error GoTo Erro
        ' habilita begin tran 
        sugBeginTrans()

        ' The transaction flag is checked after begin; if it is not set, the call returns False
        ' with a message.
        If Not glbInTransacao Then
            parMensagem = "Não é possível gerar os lançamentos contábeis fora de uma transação no Banco de Dados."
            Exit Function
        End If
        ' With handlers off, errors raised inside adapter.Estornar or the commit propagate to the
        ' caller.
        On Error GoTo 0

        ' Success commits; failure rolls back and returns False with the adapter's message.
        If adapter.Estornar(parEstornoDTO, parOutnrSequenciasGerada, parMensagem, imprimirAutenticacao) Then

            ' commitar tran
            sugCommitTrans()

            If imprimirAutenticacao Then
                If Not funImprimeAutenticacaoDocumento() Then
                    ' A failed authentication print, after the commit, reaches trata: False with a
                    ' generic message while the reversal stays committed.
                    GoTo trata
                End If
            End If
        Else
            sugRollback()
            Exit Function
        End If

        On Error GoTo 0

        Return True

trata:
        parMensagem = "Ocorreu erro no evento Lançar. (Entre em contato com o técnico)."
        Exit Function
Erro:
        sugRollback()
        parMensagem = "Ocorreu problemas ao gerar o Lançamento Contábil. (Entre em contato com o técnico)."
    End Function


    Public Function ConsultarMovimento(parDadosFiltro As ConsultaMovimentoDTO, ByRef parOutListaLancamento As SULibrary.clsContainer, ByRef parMensagem As String) As Boolean
        On Error GoTo Trata

        Dim factoryConsulta As New FactoryConsultaMovimento

        ' The factory picks the query implementation; a failed query gets a generic message.
        If Not factoryConsulta.ObtemConsulta.Consulta(parDadosFiltro, parOutListaLancamento, parMensagem) Then
            parMensagem = "Ocorreu problemas para realizar a consulta."
        End If

        ' Any message, from the query or set above, returns False.
        If parMensagem <> "" Then Exit Function

        Return True

Trata:
        parMensagem = "Ocorreu erro no evento Lançar. (Entre em contato com o técnico)."

    End Function
    Public Function VerificarSeUtilizaAutenticadora(ByRef parUtilizaAutenticadora As Boolean, ByRef parMensagem As String) As Boolean
        Dim svcNotaLanc As New AutenticadoraServico
        If Not svcNotaLanc.UsarAutenticacao(parUtilizaAutenticadora, parMensagem) Then Exit Function
        Return True
    End Function

    Public Function VerificarSeUtilizaNotaLancamento(ByRef parUsaNotaLancamento As Boolean, ByRef parMensagem As String) As Boolean
        Try
            Dim svcNotaLanc As New NotaLancamentoServico

            ' Any exception leaves the flag unchanged and returns False with a message.
            parUsaNotaLancamento = svcNotaLanc.VerificarSeUtilizaNotaLancamento

            Return True
        Catch ex As Exception
            parMensagem = "Ocorreu erro ao processar o parâmetro da nota de lançamento."
        End Try
    End Function

    Public Function VerificarSeUtilizaNotaLancamentoDireto(ByRef parUsaNotaLancamentoDireto As Boolean, ByRef parMensagem As String) As Boolean
        Dim svcNotaLanc As New NotaLancamentoServico
        ' A False from the service falls through to the default False return.
        If svcNotaLanc.VerificarSeUtilizaNotaLancamentoDireto(parUsaNotaLancamentoDireto, parMensagem) Then

            Return True
        End If
    End Function

    Public Function ImprimirNotaLancamento(parLitaLancamentos As JalbeniaInfra.IColecao, ByRef parMensagem As String) As Boolean

        On Error GoTo Trata

        Dim impressaoNota As New ImprimeNotaLancamento
        parMensagem = ""
        ' The pending-print row is removed only when printing succeeds and leaves no message;
        ' otherwise the function returns True with no transaction opened.
        If impressaoNota.ImprimeNota(parLitaLancamentos, parMensagem) Then
            If parMensagem = "" Then
                'begin tran
                sugBeginTrans()
                SugBloqueiaAcessoMultiUsuario()

                glbSQL = "Delete From NotaAImprimir "
                ' The delete takes the UG and year from the first listed entry only and fixes form
                ' 13, empenho '000000' and subempenho 0. With UG 12, for example, the filter
                ' contains "cdUnidadeGestora = 12". The sequence comes from glbSequenciaNota.
                glbSQL &= "Where idFormularioGerador = 13" & _
                     " and cdUnidadeGestora = " & parLitaLancamentos.Item(1).cdUnidadeGestora & _
                     " And dtAnoEmissao = " & Year(parLitaLancamentos.Item(1).dtMovimento) & _
                     " And nrEmpenho =  '000000'"
                glbSQL &= " AND NrSequenciaSubempenho = 0"
                glbSQL &= " AND NrSequencia = " & glbSequenciaNota


                ' A failed delete rolls back at Trata and returns False.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.uprRecordsetDefaultCursor, glbPlataforma) Then
                    GoTo Trata
                End If

                sugCommitTrans()
            End If
        End If

        Return True
Trata:
        sugRollback()

        Exit Function

    End Function
    Public Function ObterFonteRecurso(parCdFonteRecurso As Short, ByRef parFonteRecurso As FonteRecursoDTO, parMensagem As String) As Boolean
        Dim svcFonte As New FonteRecursoServico
        ' parMensagem is passed by value, so a message from the service is not returned to the
        ' caller.
        If Not svcFonte.Obter(parCdFonteRecurso, parFonteRecurso, parMensagem) Then Exit Function
        Return True
    End Function

    Public Function ObterUsuario(parcdUsuario As Short, ByRef parUsuario As UsuarioDTO, ByRef parMensagem As String) As Boolean
        Dim svcUsuario As New UsuarioServico
        If Not svcUsuario.ObterUsuario(parcdUsuario, parUsuario, parMensagem) Then Exit Function
        Return True
    End Function

    Public Function CalcularSaldoProjetadoDebito(parValor As Double, parValorSaldoDebito As Double, parNaturezaSaldoDebito As enuNaturezaSaldo, ByRef parValorSaldoProjetadoDebito As Double, ByRef parNaturezaSaldoProjetadoDebito As enuNaturezaSaldo, parDebitoCreditoNaMesmaConta As Boolean, ByRef parMensagem As String) As Boolean
        Try
            Dim svcSaldoProjetadoDebito As ISaldoProjetado = New SaldoProjetadoDebito

            ' When debit and credit fall on the same account they cancel out, so the projection
            ' uses a zero movement.
            If parDebitoCreditoNaMesmaConta Then
                parValor = 0
            End If
            Dim vrSaldoProjetado As Double = svcSaldoProjetadoDebito.CalcularValor(parValor, parValorSaldoDebito, parNaturezaSaldoDebito)
            ' The nature is derived from the projected value and the current nature, after the
            ' value is computed.
            Dim naturezaSaldoProjetado As enuNaturezaSaldo = svcSaldoProjetadoDebito.DefinirNatureza(vrSaldoProjetado, parNaturezaSaldoDebito)

            parValorSaldoProjetadoDebito = vrSaldoProjetado
            parNaturezaSaldoProjetadoDebito = naturezaSaldoProjetado

            Return True
        Catch ex As Exception
            ' An exception returns False with this message, and the outputs keep their old values.
            parMensagem = "Ocorreu um ou mais erros ao calcular o saldo projetado de débito."
        End Try
    End Function

    Public Function CalcularSaldoProjetadoCredito(parValor As Double, parValorSaldoCredito As Double, parNaturezaSaldoCredito As enuNaturezaSaldo, ByRef parValorSaldoProjetadoCredito As Double, ByRef parNaturezaSaldoProjetadoCredito As enuNaturezaSaldo, parDebitoCreditoNaMesmaConta As Boolean, ByRef parMensagem As String) As Boolean

        Try
            Dim svcSaldoProjetadoCredito As ISaldoProjetado = New SaldoProjetadoCredito

            ' Same zeroing as the debit side for a single-account entry.
            If parDebitoCreditoNaMesmaConta Then
                parValor = 0
            End If

            Dim vrSaldoProjetado As Double = svcSaldoProjetadoCredito.CalcularValor(parValor, parValorSaldoCredito, parNaturezaSaldoCredito)
            Dim naturezaSaldoProjetado As enuNaturezaSaldo = svcSaldoProjetadoCredito.DefinirNatureza(vrSaldoProjetado, parNaturezaSaldoCredito)

            parValorSaldoProjetadoCredito = vrSaldoProjetado
            parNaturezaSaldoProjetadoCredito = naturezaSaldoProjetado

            Return True
        Catch ex As Exception
            ' An exception returns False with this message, and the outputs keep their old values.
            parMensagem = "Ocorreu um ou mais erros ao calcular o saldo projetado de crédito."
        End Try
    End Function

#Region " Dispose "

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Dispose(Boolean) ignores its flag and only releases the two accounting-type objects.
        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub

    ' IDisposable
    'Libera a memória dos objetos
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

    ''' <summary>
    ''' The constructor gives both sides their default ContaContabilServico.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

#End Region
End Class

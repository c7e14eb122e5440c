' Drives the choice and checking of a despesa requisition, one of its empenho orders and a saldo
' reservation before an empenho is issued. The chosen items are kept in public fields that callers
' read between steps. Lookup screens set NUMERO_REQUISICAO and NUMERO_PEDIDO, the Pesquisa and
' Busca methods load the Requisicao and Pedido view models through ADMDespesasSRV, and the Validar
' methods check those loaded objects against each other and against ReservaDTO. Failing methods
' return False and leave the reason in Mensagem when they set one, and Limpar resets all of this
' state.
Imports SULibrary

Public Class ADMDespesasController

    ''' <summary>
    ''' Holds the text of the last failure; successful calls do not clear it, so read it only after
    ''' a False result.
    ''' </summary>
    Public Mensagem As String = String.Empty
    Public Requisicao As Requisicao_Despesa_ViewModel
    Public Pedido As Pedido_Empenho_ViewModel
    Public ReservaDTO As ReservaSaldoDTO

    Public NUMERO_REQUISICAO As Integer
    Public NUMERO_PEDIDO As Integer

    Private glfADMDespesasSRV As New ADMDespesasSRV

    ''' <summary>
    ''' Sets the shared lookup globals for ADM_REQUISICAO rows of the given unit, shows them and
    ''' takes the NUMERO column of the chosen row; an empty return, with nothing chosen, leaves
    ''' NUMERO_REQUISICAO at 0 and yields False.
    ''' </summary>
    Public Function ConsultarRequisicoes(parcdUnidadeGestora As Short) As Boolean

        Dim cntValores As clsContainer
        cntValores = glfADMDespesasSRV.ObterRequisicoes(parcdUnidadeGestora)

        glbConnect = glbDatabaseMvtoODBC.Connect

        glbNomeDatabase = ""
        glbTituloConsulta = "Requisição de Despesa"
        glbNomeTabela = "ADM_REQUISICAO"
        glbCampo = "CDUNIDADEGESTORA @NUMERO DATA_REQUISICAO DSTIPO CDFORNECEDOR NMFORNECEDOR STATUS DSTIPOEMPENHO DESCRICAO_OBJETO"
        glbRetorno = "NUMERO"
        glbNomeColunas = "[UG] [Número] [Data] [Tipo] [Código] [Fornecedor] [Status] [Tipo de Empenho] [Objeto]"
        glbTamanhoColunas = "5 8 10 20 7 45 6 15 45"

        Call supConsultaTabelaContainer(cntValores, 10000)

        Dim retorno As String

        NUMERO_REQUISICAO = 0
        retorno = supRetiraRetorno()
        If Not String.IsNullOrEmpty(retorno) Then
            NUMERO_REQUISICAO = CInt(retorno)
            ConsultarRequisicoes = True
        Else
            ConsultarRequisicoes = False
        End If
    End Function

    ''' <summary>
    ''' Same lookup flow as ConsultarRequisicoes, over the orders of one requisition; it sets only
    ''' NUMERO_PEDIDO, so Pedido still has to be loaded with PesquisaPedido before the validations
    ''' that read it.
    ''' </summary>
    Public Function ConsultarPedidosPorRequisicao(parcdUnidadeGestora As Short, parNumeroRequisicao As Integer) As Boolean

        Dim cntValores As clsContainer
        cntValores = glfADMDespesasSRV.ObterPedidosporRequisicao(parcdUnidadeGestora, parNumeroRequisicao)

        glbConnect = glbDatabaseMvtoODBC.Connect

        glbNomeDatabase = ""
        glbTituloConsulta = "Pedido de Empenho"
        glbNomeTabela = "ADM_PEDIDO_EMPENHO"
        glbCampo = "CD_UNIDADE_GESTORA NUMERO_REQUISICAO @NUMERO DATA_EMISSAO NUMERO_EMPENHO CDDESPESA VALOR_PEDIDOEMPENHO"
        glbRetorno = "NUMERO"
        glbNomeColunas = "[UG] [Requisição] [Pedido de Empenho] [Data do Pedido] [Empenho] [Despesa] [Valor do Pedido]"
        glbTamanhoColunas = "5 11 19 15 10 10 12"

        Call supConsultaTabelaContainer(cntValores, 10000)

        Dim retorno As String

        NUMERO_PEDIDO = 0
        retorno = supRetiraRetorno()
        If Not String.IsNullOrEmpty(retorno) Then
            NUMERO_PEDIDO = CInt(retorno)
            ConsultarPedidosPorRequisicao = True
        Else
            ConsultarPedidosPorRequisicao = False
        End If
    End Function

    ''' <summary>
    ''' On failure NUMERO_REQUISICAO is zeroed, so ValidarPedidoXRequisicao then reports the
    ''' requisition as not informed.
    ''' </summary>
    Public Function PesquisaRequisicao(parcdUnidadeGestora As Short, parNumero As Integer) As Boolean

        If Not glfADMDespesasSRV.ObterRequisicao(parcdUnidadeGestora, parNumero, Requisicao) Then
            NUMERO_REQUISICAO = 0
            Mensagem = "Requisição de Despesa não cadastrada."
            PesquisaRequisicao = False
            Return PesquisaRequisicao
        End If

        NUMERO_REQUISICAO = Requisicao.NUMERO

        Return True
    End Function

    Public Function PedidoSelecionado() As Boolean
        Return Pedido IsNot Nothing
    End Function

    ''' <summary>
    ''' Keeps NUMERO_PEDIDO in step with the loaded Pedido; on failure it becomes 0.
    ''' </summary>
    Public Function PesquisaPedido(parcdUnidadeGestora As Short, parNumero As Integer) As Boolean
        If Not glfADMDespesasSRV.ObterPedido(parcdUnidadeGestora, parNumero, Pedido) Then
            NUMERO_PEDIDO = 0
            Mensagem = "Pedido de Empenho não cadastrado."
            PesquisaPedido = False
            Return PesquisaPedido
        End If

        NUMERO_PEDIDO = Pedido.NUMERO

        Return True
    End Function

    ''' <summary>
    ''' Checks run in order and stop at the first failure; for Integer fields a comparison with
    ''' Nothing is a comparison with 0, so both number checks come before anything reads Pedido.
    ''' Example: requisition 15 with a loaded order whose NUMERO_REQUISICAO is 15 and whose
    ''' NUMERO_EMPENHO is blank passes, while any non-blank NUMERO_EMPENHO fails.
    ''' </summary>
    Public Function ValidarPedidoXRequisicao() As Boolean
        If NUMERO_REQUISICAO = Nothing Then
            Mensagem = "Requisição de Despesa não informada."
            Return False
        ElseIf NUMERO_PEDIDO = Nothing Then
            Mensagem = "Pedido de Empenho não informado."
            Return False
            '** VALIDA SE O PEDIDO DE EMPENHO PERTENCE À REQUISIÇÃO
        ElseIf NUMERO_REQUISICAO <> Pedido.NUMERO_REQUISICAO Then
            Mensagem = "Pedido de Empenho não pertence a Requisição selecionada."
            Return False
            '** VALIDA SE JÁ EFETUOU ALGUM EMPENHO
        ElseIf Not String.IsNullOrWhiteSpace(Pedido.NUMERO_EMPENHO) Then
            Mensagem = "Já existe Empenho Orçamentário emitido para o Pedido de Empenho."
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Fetches the reservation into ReservaDTO, then has ReservaSaldoSRV load its values for the
    ''' span from January 1 of glbExercicio to the movement date. Only the not-found case sets
    ''' Mensagem; the other False results leave the previous message in place.
    ''' </summary>
    Public Function ObterDadosReserva(parcdUnidadeGestora As Short, parNumeroReserva As Integer, parDtMovimento As Date) As Boolean
        Dim reservaSRV As New ReservaSaldoSRV

        ''# obtem dados da reserva
        If Not reservaSRV.ObterReservaSaldo(parcdUnidadeGestora, parNumeroReserva, ReservaDTO) Then
            Mensagem = $"Reserva de saldo não encontrada. ({parNumeroReserva})"
            Return False
        End If

        ''# carrega dados da reserva
        If Not reservaSRV.CarregaValores(New Date(glbExercicio, 1, 1), parDtMovimento, ReservaDTO) Then
            Return False
        End If

        ' A DTO that comes back without a reservation number, holding its default value, is
        ' treated as not loaded.
        If ReservaDTO Is Nothing OrElse ReservaDTO.nrNotaReservaSaldo = Nothing Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' DateDiff in days from the movement date to the reservation date is positive only when the
    ''' reservation is later: movement on day 10 and reservation on day 12 gives 2 and fails, while
    ''' the same day gives 0 and passes. With no ReservaDTO loaded the check passes.
    ''' </summary>
    Public Function ValidarDataReserva(parDtMovimento As Date) As Boolean
        If ReservaDTO IsNot Nothing Then
            ''# verifica data reserva maior que data automatica do empenho
            If DateDiff(DateInterval.Day, parDtMovimento, ReservaDTO.dtReservaSaldo) > 0 Then
                Mensagem = $"Data do Movimento ({parDtMovimento.ToString("dd/MM/yyyy")}) menor que Data da Reserva de Saldo ({ReservaDTO.dtReservaSaldo.ToString("dd/MM/yyyy")})."
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Needs both ReservaDTO and Pedido loaded; a balance equal to the order value passes, so a
    ''' balance of 500 covers an order of 500 but 499.99 does not.
    ''' </summary>
    Public Function ValidarSaldoReserva() As Boolean
        If ReservaDTO.vlSaldoReserva < Pedido.VALOR_PEDIDO Then
            Mensagem = $"Reserva de Saldo ({ReservaDTO.nrNotaReservaSaldo}) sem saldo para empenhar."
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The number fields return to 0 because Nothing is the Integer default.
    ''' </summary>
    Public Sub Limpar()
        Mensagem = String.Empty
        Requisicao = Nothing
        Pedido = Nothing
        ReservaDTO = Nothing

        NUMERO_REQUISICAO = Nothing
        NUMERO_PEDIDO = Nothing

    End Sub

    ''' <summary>
    ''' Writes the issued empenho number onto the loaded order by its ID; once the order is read
    ''' again, ValidarPedidoXRequisicao rejects it.
    ''' </summary>
    Public Function AtualizaEmpenho(parNrEmpenho As String) As Boolean
        If Not glfADMDespesasSRV.Atualizar_Empenho_do_Pedido(Pedido.ID, parNrEmpenho) Then
            Mensagem = "Não foi possivel atualizar o Pedido de Empenho da Requisição de Despesa."
            AtualizaEmpenho = False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Same day rule as ValidarDataReserva, applied to the order's issue date, but a missing Pedido
    ''' fails here instead of passing.
    ''' </summary>
    Public Function ValidarDataPedido(parDtMovimento As Date) As Boolean
        If Pedido Is Nothing Then
            Mensagem = "Pedido de Empenho não informado."
            Return False
            ' verifica data pedido maior que data automatica do empenho
        ElseIf DateDiff(DateInterval.Day, parDtMovimento, Pedido.DATA_EMISSAO) > 0 Then
            Mensagem = $"Data do Movimento ({parDtMovimento.ToString("dd/MM/yyyy")}) menor que Data do Pedido de Empenho ({Pedido.DATA_EMISSAO.ToString("dd/MM/yyyy")})."
            Return False
        End If
        Return True
    End Function

    Public Function PedidoTemItens() As Boolean
        Return Pedido.ITENS.Count > 0
    End Function

    ''' <summary>
    ''' The lookups by internal ID fill Requisicao or Pedido but, unlike the Pesquisa methods, leave
    ''' NUMERO_REQUISICAO and NUMERO_PEDIDO unchanged.
    ''' </summary>
    Public Function BuscaRequisicaoPorID(parID_ADM_REQUISICAO As Integer) As Boolean

        If glfADMDespesasSRV.ObterRequisicaoporID(parID_ADM_REQUISICAO, Requisicao) = False Then
            Mensagem = "Requisição de Despesas não cadastrada."
            BuscaRequisicaoPorID = False
        Else
            BuscaRequisicaoPorID = True
        End If
    End Function

    ''' <summary>
    ''' NUMERO_PEDIDO keeps its previous value, so set it as well if ValidarPedidoXRequisicao
    ''' follows.
    ''' </summary>
    Public Function BuscaPedidoEmpenhoPorID(parID_ADM_REQUISICAO As Integer) As Boolean
        If glfADMDespesasSRV.ObterPedidoporID(parID_ADM_REQUISICAO, Pedido) = False Then
            Mensagem = "Pedido de Empenho não cadastrado."
            BuscaPedidoEmpenhoPorID = False
        Else
            BuscaPedidoEmpenhoPorID = True
        End If
    End Function

End Class

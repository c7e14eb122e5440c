' Models one resource reserve linked to an expense and optionally a PedidoEmpenho, together with
' its situation, requested action and selection state. Four constructors build it from different
' inputs: empty, a new movement, a record rebuilt from stored values, and a reserve prepared for
' association. The stored-record constructor does the real work. _inicializaSituacaoReserva
' classifies the reserve first; the action and that situation then decide which numbers, date and
' amounts are kept; finally permissions and the resulting ValorMovimento pick RegistroSelecionado.
' Situation and the derived flags are fixed at construction and never recomputed.
Imports [AS].Comum.modEnuInscon
Imports [AS].Comum

Public Class clsINSCON_ObjReserva

    Private glfPedidoEmpenho As clsINSCON_ObjPedidoEmpenho
    Private glfDespesa As clsINSCON_ObjDespesa
    ''' <summary>
    ''' Fields initialized with Nothing hold their type's zero; glfData starts at the same fixed
    ''' date literal that the stored-record constructor resets it to.
    ''' </summary>
    Private glfNumeroSolicitacao As Integer = Nothing
    Private glfNumeroReservaCP As Integer = Nothing
    Private glfData As Date = #12/30/1899#
    Private glfValorTotal As Decimal = Nothing
    Private glfValorMovimento As Decimal = Nothing
    ''' <summary>
    ''' Kept empty rather than 0, because every parameterized constructor turns an id of 0 into
    ''' Nothing.
    ''' </summary>
    Private glfIdMovimentoIntegracao As Nullable(Of Integer)
    Private glfListaCronograma As clsListaMesCronograma

    Private glfRegistroSelecionado As enumReservaRecurso_OpcaoSelecao

    Private glfAcao As enumReservaRecurso_Acao

    Private glfSituacaoAtualReserva As enumReservaRecurso_SituacaoAtual
    Private glfCodigoOcorrencia As Integer

    Private glfUsuarioPossuiPermissaoUg As Boolean
    Private glfUsuarioPossuiPermissaoOrgao As Boolean
    Private glfReservaSemSaldoDisponivel As Boolean
    Private glfValorReservado As Decimal = Nothing
    Private glfValorBaixado As Decimal = Nothing
    Private glfValorEstornado As Decimal = Nothing
    Private glfValorTotalPedidoEmpenho As Decimal = Nothing

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Builds a reserve for a new movement: ValorTotal stays zero, there is no PedidoEmpenho, and
    ''' OrigemSiafeRio is the selection.
    ''' </summary>
    Public Sub New(ByVal pDespesa As clsINSCON_ObjDespesa, ByVal pNumeroSolicitacao As Integer, ByVal pNumeroReservaCP As Integer, ByVal pData As Date,
                   ByVal pValorMovimento As Decimal, Optional ByVal pIdMovimentoIntegracao As Nullable(Of Integer) = Nothing)

        MyBase.New()
        glfDespesa = pDespesa
        glfNumeroSolicitacao = pNumeroSolicitacao
        glfNumeroReservaCP = pNumeroReservaCP
        glfData = pData
        glfValorMovimento = pValorMovimento

        ' When pIdMovimentoIntegracao is Nothing, the comparison with 0 yields Nothing, which If
        ' treats as False, so the else branch stores Nothing; both 0 and Nothing therefore end as
        ' an empty id.
        If pIdMovimentoIntegracao = 0 Then
            glfIdMovimentoIntegracao = Nothing
        Else
            glfIdMovimentoIntegracao = pIdMovimentoIntegracao
        End If

        glfListaCronograma = New clsListaMesCronograma

        glfRegistroSelecionado = enumReservaRecurso_OpcaoSelecao.OrigemSiafeRio
    End Sub

    ''' <summary>
    ''' Classifies in a fixed order. pID 0 wins over everything, giving Efetivar even with code 14.
    ''' Otherwise codes 14 or 18 give Estornar, and after that the balance decides: 0 or below gives
    ''' ReservaRecursoSemSaldo, and only a positive balance gives ReservaRecursoComSaldo.
    ''' </summary>
    Private Sub _inicializaSituacaoReserva(pID As Integer, pCodigoOcorrenciaReservaRecurso As Integer, pSaldoReservaRecurso As Decimal)

        If pID = 0 Then
            glfSituacaoAtualReserva = enumReservaRecurso_SituacaoAtual.Efetivar
        ElseIf pCodigoOcorrenciaReservaRecurso = 14 Or pCodigoOcorrenciaReservaRecurso = 18 Then
            glfSituacaoAtualReserva = enumReservaRecurso_SituacaoAtual.Estornar
        Else
            If pSaldoReservaRecurso > Decimal.Zero Then
                glfSituacaoAtualReserva = enumReservaRecurso_SituacaoAtual.ReservaRecursoComSaldo
            Else
                glfSituacaoAtualReserva = enumReservaRecurso_SituacaoAtual.ReservaRecursoSemSaldo
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds a stored reserve. pDataReserva and pDataEstorno are strings converted implicitly to
    ''' Date where used, so they must parse under the current culture. pPedidoEmpenho must be
    ''' non-null when pAcao is EfetivarReservaRecurso, because its type is read there.
    ''' </summary>
    Public Sub New(ByVal pID As Integer, ByVal pPedidoEmpenho As clsINSCON_ObjPedidoEmpenho, ByVal pDespesa As clsINSCON_ObjDespesa, ByVal pNumeroSolicitacao As Integer, ByVal pNumeroReservaCP As Integer, ByVal pDataReserva As String, ByVal pDataEstorno As String,
                   ByVal pValorTotal As Decimal, ByVal pValorReserva As Decimal, ByVal pValorEstorno As Decimal, ByVal pSaldoReservaRecurso As Decimal, ByVal pIntegradoCP As Boolean, ByVal pIdMovimentoIntegracao As Nullable(Of Integer),
                   ByVal pCodigoOcorrenciaReservaRecurso As Integer, ByVal pUsuarioPossuiPermissaoUg As Boolean, ByVal pUsuarioPossuiPermissaoOrgao As Boolean,
                   ByVal pAcao As enumReservaRecurso_Acao, ByVal pValorBaixado As Decimal, ByVal pValorTotalPedidoEmpenho As Decimal)

        MyBase.New()
        glfPedidoEmpenho = pPedidoEmpenho
        glfDespesa = pDespesa

        ' Runs first because the branches below and the selection logic all read
        ' glfSituacaoAtualReserva.
        Call _inicializaSituacaoReserva(pID, pCodigoOcorrenciaReservaRecurso, pSaldoReservaRecurso)

        glfAcao = pAcao

        glfData = #12/30/1899#
        glfValorTotal = pValorTotal
        ' ValorTotal keeps pValorTotal only on the EfetivarReservaRecurso path, and ValorMovimento
        ' keeps it only when that path's inner condition fails; every other path overwrites them.
        glfValorMovimento = pValorTotal

        glfValorBaixado = pValorBaixado
        glfValorTotalPedidoEmpenho = pValorTotalPedidoEmpenho

        glfValorReservado = pValorReserva
        glfValorEstornado = pValorEstorno

        If pAcao = enumReservaRecurso_Acao.EfetivarReservaRecurso Then
            ' And binds tighter than Or, so this reads: situation ReservaRecursoComSaldo, or a
            ' COMPENSACAO_CREDOR pedido with a positive CP number that is not in Estornar. Or does
            ' not short-circuit, so the pedido type is read even when the first test is True.
            If glfSituacaoAtualReserva = enumReservaRecurso_SituacaoAtual.ReservaRecursoComSaldo Or glfPedidoEmpenho.TipoPedidoEmpenho = enuTipoPedidoEmpenhoNovo.COMPENSACAO_CREDOR And pNumeroReservaCP > 0 And Not glfSituacaoAtualReserva = enumReservaRecurso_SituacaoAtual.Estornar Then
                glfNumeroSolicitacao = pNumeroSolicitacao
                glfNumeroReservaCP = pNumeroReservaCP

                glfData = pDataReserva

                'Reserva sempre vai trazer o último movimento como 0, é para fins de cálculo de saldo,
                'alterado manualmente no formulário quando Reserva for movimentada
                glfValorMovimento = Nothing
            End If
        Else
            'Se a opção não vier nula, significa que ela está alterando uma Reserva, com isso, os atributos abaixo devem ser reatribuidos para trazer as informações
            'do novo cadastro e não do movimento de reserva normal
            glfNumeroSolicitacao = pNumeroSolicitacao

            glfNumeroReservaCP = pNumeroReservaCP

            ' In the Estornar case the date comes from pDataEstorno; in the other case glfData
            ' keeps the fixed default set above.
            If glfSituacaoAtualReserva = enumReservaRecurso_SituacaoAtual.Estornar Then
                glfData = pDataEstorno
                'Reserva sempre vai trazer o último movimento como o somente o valor cadastrado, é para fins de cálculo de saldo
                glfValorTotal = pValorReserva
                glfValorMovimento = Nothing
            Else
                'Reserva sempre vai trazer o último movimento como somente o valor cadastrado, é para fins de cálculo de saldo
                glfValorTotal = pValorReserva

                ' A negative balance is clamped to zero: a balance of -30 gives ValorMovimento 0,
                ' while 120 gives 120.
                If pSaldoReservaRecurso < Decimal.Zero Then
                    glfValorMovimento = Decimal.Zero
                Else
                    glfValorMovimento = pSaldoReservaRecurso
                End If
            End If
        End If

        If pIdMovimentoIntegracao = 0 Then
            glfIdMovimentoIntegracao = Nothing
        Else
            glfIdMovimentoIntegracao = pIdMovimentoIntegracao
        End If

        glfListaCronograma = New clsListaMesCronograma
        glfUsuarioPossuiPermissaoUg = pUsuarioPossuiPermissaoUg
        glfUsuarioPossuiPermissaoOrgao = pUsuarioPossuiPermissaoOrgao
        glfReservaSemSaldoDisponivel = False
        ' The order sets priority: missing UG permission beats missing Orgao permission, which
        ' beats every balance-based outcome. A user lacking either permission therefore never gets
        ' SemSaldo or OrigemPesquisa.
        If Not glfUsuarioPossuiPermissaoUg Then
            glfRegistroSelecionado = enumReservaRecurso_OpcaoSelecao.UsuarioSemPermissaoUG
        ElseIf Not glfUsuarioPossuiPermissaoOrgao Then
            glfRegistroSelecionado = enumReservaRecurso_OpcaoSelecao.UsuarioSemPermissaoOrgao
        ElseIf glfAcao = enumReservaRecurso_Acao.AssociarReservaRecurso And pID > 0 And glfValorMovimento <= Decimal.Zero Then
            glfReservaSemSaldoDisponivel = True
            glfRegistroSelecionado = enumReservaRecurso_OpcaoSelecao.SemSaldo
        ElseIf glfAcao = enumReservaRecurso_Acao.EfetivarReservaRecurso Then
            ' When the Efetivar branch above matched, ValorMovimento was zeroed. OrigemPesquisa
            ' therefore comes only when that branch did not match and pValorTotal is positive, for
            ' example a new record (pID 0) of 500 with a non-COMPENSACAO_CREDOR pedido.
            If (glfSituacaoAtualReserva = enumReservaRecurso_SituacaoAtual.Efetivar Or glfSituacaoAtualReserva = enumReservaRecurso_SituacaoAtual.Estornar Or glfSituacaoAtualReserva = enumReservaRecurso_SituacaoAtual.ReservaRecursoSemSaldo) And glfValorMovimento > Decimal.Zero Then
                glfRegistroSelecionado = enumReservaRecurso_OpcaoSelecao.OrigemPesquisa
            Else
                glfRegistroSelecionado = enumReservaRecurso_OpcaoSelecao.SemSelecao
            End If
        Else
            If glfSituacaoAtualReserva = enumReservaRecurso_SituacaoAtual.ReservaRecursoComSaldo And glfValorMovimento > Decimal.Zero Then
                glfRegistroSelecionado = enumReservaRecurso_OpcaoSelecao.OrigemPesquisa
            Else
                glfRegistroSelecionado = enumReservaRecurso_OpcaoSelecao.SemSelecao
            End If
        End If
        glfCodigoOcorrencia = pCodigoOcorrenciaReservaRecurso

    End Sub

    ''' <summary>
    ''' Replaces any current PedidoEmpenho with a new instance holding only default values.
    ''' </summary>
    Public Sub InicializaPedidoEmpenho()
        glfPedidoEmpenho = New clsINSCON_ObjPedidoEmpenho
    End Sub

    ''' <summary>
    ''' Builds a reserve for association. Situation ReservaRecursoComSaldo and selection
    ''' OrigemPesquisa are fixed without checking pValorMovimento or permissions. Both permission
    ''' flags stay False, and NumeroSolicitacao and ValorTotal stay 0.
    ''' </summary>
    Public Sub New(ByVal pDespesa As clsINSCON_ObjDespesa, ByVal pNumeroReservaCP As Integer, ByVal pData As Date,
              ByVal pValorMovimento As Decimal, ByVal pIdMovimentoIntegracao As Nullable(Of Integer))

        MyBase.New()
        glfDespesa = pDespesa
        glfSituacaoAtualReserva = enumReservaRecurso_SituacaoAtual.ReservaRecursoComSaldo
        glfAcao = enumReservaRecurso_Acao.AssociarReservaRecurso
        glfNumeroReservaCP = pNumeroReservaCP
        glfData = pData
        glfValorMovimento = pValorMovimento

        If pIdMovimentoIntegracao = 0 Then
            glfIdMovimentoIntegracao = Nothing
        Else
            glfIdMovimentoIntegracao = pIdMovimentoIntegracao
        End If
        glfListaCronograma = New clsListaMesCronograma
        glfRegistroSelecionado = enumReservaRecurso_OpcaoSelecao.OrigemPesquisa
    End Sub

    ''' <summary>
    ''' True only when the stored-record constructor chose SemSaldo; setting RegistroSelecionado
    ''' later does not change it.
    ''' </summary>
    Public ReadOnly Property ReservaSemSaldoDisponivel() As Boolean
        Get
            ReservaSemSaldoDisponivel = glfReservaSemSaldoDisponivel
        End Get
    End Property

    ''' <summary>
    ''' Set only by the stored-record constructor; the other constructors leave both permission
    ''' flags False.
    ''' </summary>
    Public ReadOnly Property UsuarioPossuiPermissaoOrgao() As Boolean
        Get
            UsuarioPossuiPermissaoOrgao = glfUsuarioPossuiPermissaoOrgao
        End Get
    End Property

    Public ReadOnly Property UsuarioPossuiPermissaoUg() As Boolean
        Get
            UsuarioPossuiPermissaoUg = glfUsuarioPossuiPermissaoUg
        End Get
    End Property

    Public Property PedidoEmpenho() As clsINSCON_ObjPedidoEmpenho
        Get
            PedidoEmpenho = glfPedidoEmpenho
        End Get
        Set(ByVal value As clsINSCON_ObjPedidoEmpenho)
            glfPedidoEmpenho = value
        End Set
    End Property

    Public Property Despesa() As clsINSCON_ObjDespesa
        Get
            Despesa = glfDespesa
        End Get
        Set(ByVal value As clsINSCON_ObjDespesa)
            glfDespesa = value
        End Set
    End Property

    Public Property NumeroSolicitacao() As Integer
        Get
            NumeroSolicitacao = glfNumeroSolicitacao
        End Get
        Set(ByVal value As Integer)
            glfNumeroSolicitacao = value
        End Set
    End Property

    Public Property NumeroReservaCP() As Integer
        Get
            NumeroReservaCP = glfNumeroReservaCP
        End Get
        Set(ByVal value As Integer)
            glfNumeroReservaCP = value
        End Set
    End Property

    Public Property Data() As Date
        Get
            Data = glfData
        End Get
        Set(ByVal value As Date)
            glfData = value
        End Set
    End Property

    ''' <summary>
    ''' Writable so callers can swap in a new movement amount, as
    ''' clsINSCON_ObjDespesaReservaManutencao does; ValorTotal and the selection are not recomputed.
    ''' </summary>
    Public Property ValorMovimento() As Decimal
        Get
            ValorMovimento = glfValorMovimento
        End Get
        Set(ByVal value As Decimal)
            glfValorMovimento = value
        End Set
    End Property

    ''' <summary>
    ''' Assigned only in the stored-record constructor, where it becomes pValorTotal or
    ''' pValorReserva; the other constructors leave it 0.
    ''' </summary>
    Public ReadOnly Property ValorTotal() As Decimal
        Get
            ValorTotal = glfValorTotal
        End Get
    End Property

    Public Property IdMovimentoIntegracao() As Nullable(Of Integer)
        Get
            IdMovimentoIntegracao = glfIdMovimentoIntegracao
        End Get
        Set(ByVal value As Nullable(Of Integer))
            glfIdMovimentoIntegracao = value
        End Set
    End Property

    ''' <summary>
    ''' Created by each constructor that takes parameters; the parameterless constructor leaves it
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property ListaCronograma() As clsListaMesCronograma
        Get
            Return glfListaCronograma
        End Get
    End Property

    Public Property RegistroSelecionado() As enumReservaRecurso_OpcaoSelecao
        Get
            RegistroSelecionado = glfRegistroSelecionado
        End Get
        Set(ByVal value As enumReservaRecurso_OpcaoSelecao)
            glfRegistroSelecionado = value
        End Set
    End Property

    ''' <summary>
    ''' Changing Acao after construction does not rerun the situation or selection logic that
    ''' depended on it.
    ''' </summary>
    Public Property Acao() As enumReservaRecurso_Acao
        Get
            Acao = glfAcao
        End Get
        Set(ByVal value As enumReservaRecurso_Acao)
            glfAcao = value
        End Set
    End Property

    Public ReadOnly Property SituacaoAtualReservaRecurso() As enumReservaRecurso_SituacaoAtual
        Get
            SituacaoAtualReservaRecurso = glfSituacaoAtualReserva
        End Get
    End Property

    Public ReadOnly Property CodigoOcorrencia() As Integer
        Get
            CodigoOcorrencia = glfCodigoOcorrencia
        End Get
    End Property

    Public ReadOnly Property ValorReservado() As Decimal
        Get
            Return glfValorReservado
        End Get
    End Property

    Public ReadOnly Property ValorBaixado() As Decimal
        Get
            Return glfValorBaixado
        End Get
    End Property

    Public ReadOnly Property ValorEstornado() As Decimal
        Get
            Return glfValorEstornado
        End Get
    End Property

    Public ReadOnly Property ValorTotalPedidoEmpenho() As Decimal
        Get
            Return glfValorTotalPedidoEmpenho
        End Get
    End Property

End Class

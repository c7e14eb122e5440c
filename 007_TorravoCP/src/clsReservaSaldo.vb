' Records a budget balance reservation or a reversal of one, and deletes such reservations.
' Callers first run InicializaContainer, fill the single row exposed by Data and the month rows
' exposed by Cronograma, and then call Executa. The idEstorno value decides whether idTipoTela is
' 1 (reservation) or 2 (reversal), and that value steers every later step. Executa loads
' parameters, the expense row and the reversal context, then validates. It writes the expense
' balance, history complement, numbering, movement, ReservaSaldo row, cost-centre balance and
' monthly schedule, and runs the accounting engine last. Values the movement step writes back into
' Data feed the schedule and engine steps. Exclui is a separate path that validates through
' service objects and then hands the movement to clsExclusaoEmpenho.
#Region " Imports "

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

#End Region

Public Class clsReservaSaldo

#Region " Atributos "

    ' Dados da tela de Reserva de Dotações Orçamentárias
    Private glfDados As New SULibrary.clsContainer
    ''' <summary>
    ''' One row per schedule month, holding dtMesCronograma and vlCronograma. The constructor
    ''' creates it empty. The caller fills it through Cronograma, or it is rebuilt from the month
    ''' fields of Data when idSistema is 6. Its vlCronograma total must equal vlReservaSaldo before
    ''' anything is written.
    ''' </summary>
    Private glfCronograma As SULibrary.clsContainer

    ''' <summary>
    ''' Single row copied from the expense view by funCarregaDadosDespesa.
    ''' funGravaAtualizaCronograma reads cdOrgao, cdUnidade, cdDepartamento, cdNaturezaDespesa and
    ''' cdAplicacao from it, so it must be loaded before the schedule is posted.
    ''' </summary>
    Private glfDespesa As SULibrary.clsContainer

    ''' <summary>
    ''' Gates funIdReservaViaLC: while it is False the database query there is skipped and the note
    ''' is treated as not integrated.
    ''' </summary>
    Private glfIdIntegradoLC As Boolean

    ' Armazena o tipo da instituição: 1 - Governamental / 2 - Empresarial.
    Private glfTipoInstituicao As Integer

    ' Armazena o parâmetro Ug Gestora: 1 - Única / 2 - Múltiplas.
    Private glfidSequenciaEmpenhoUG As Short

    ' Armazena o parâmetro "Utiliza Controle de Centro de Custo: 1 - Sim / 2 - Não.
    Private glfidUtilizaCentroCusto As Short

    ''' <summary>
    ''' Loaded from ParametrosMovimento by subCarregaParametrosInstituicao. glfUsaCronograma is True
    ''' for any idCronograma other than 1. glfidUtilizaCronograma keeps the raw value, which also
    ''' picks the organisational level in funGravaAtualizaCronograma. glfUsaAudesp is True when
    ''' idPlanoContasAudesp is 2.
    ''' </summary>
    Private glfUsaCronograma As Boolean
    Private glfidUtilizaCronograma As Integer
    Private glfBloqueiaCronograma As Boolean
    Private glfUsaAudesp As Boolean

#End Region

#Region " Propriedades "

    ''' <summary>
    ''' Returns the same container instance held in glfCronograma, so rows the caller inserts
    ''' through it are the ones Executa validates and posts.
    ''' </summary>
    Public ReadOnly Property Cronograma As SULibrary.clsContainer
        Get
            Cronograma = glfCronograma
        End Get
    End Property

    ''' <summary>
    ''' Exposes glfDados. After InicializaContainer the caller fills its one row. Executa writes
    ''' nrNotaReservaSaldo, nrComplHistorico, nrMovDisponivel, nrControleFatoContabil and the
    ''' Estorno_ fields back into it.
    ''' </summary>
    Public ReadOnly Property Data As SULibrary.clsContainer
        Get
            Data = glfDados
        End Get
    End Property

#End Region

#Region " Métodos Privados "

    ''' <summary>
    ''' Posts each schedule row through funAtualizaCronograma, with movement type 411 for a
    ''' reservation or 412 for a reversal. It returns True at once when the schedule is off. It
    ''' relies on glfDespesa being loaded and on nrMovDisponivel and nrComplHistorico already filled
    ''' by earlier Executa steps. The first failing row stops the loop with False, and rows already
    ''' posted stay posted.
    ''' </summary>
    Private Function funGravaAtualizaCronograma() As Boolean

        If glfUsaCronograma = False Then
            funGravaAtualizaCronograma = True
            Exit Function
        End If

        Dim vbVerificaContaSaldo As Boolean
        vbVerificaContaSaldo = False

        Dim vbCdOrgao As Short
        Dim vbCdUnidade As Short
        Dim vbCdDepartamento As Short

        ' Only under Audesp: when fugRetornaCdAplicacaoID gives a value above 0 for the expense's
        ' cdAplicacao, the flag stays False. Otherwise it becomes True, and the calls below pass 0
        ' instead of the application id in the argument after the fonte de recurso.
        If glfUsaAudesp = True Then
            'Se a conta contábil do empenho nao for de saldo , nao preciso mexer no cronograma
            If fugRetornaCdAplicacaoID(glfDespesa.FieldByName("cdAplicacao").AsInteger) > 0 Then
                vbVerificaContaSaldo = False
            Else
                vbVerificaContaSaldo = True
            End If
        End If

        ' The organisational keys default to 0, and only the levels the schedule setting requires
        ' are filled. Setting 3 uses the órgão alone; the other two levels add the unidade, and
        ' then also the departamento.
        vbCdOrgao = 0
        vbCdUnidade = 0
        vbCdDepartamento = 0

        If glfidUtilizaCronograma = 3 Then
            vbCdOrgao = glfDespesa.FieldByName("cdOrgao").AsInteger
        ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
            vbCdOrgao = glfDespesa.FieldByName("cdOrgao").AsInteger
            vbCdUnidade = glfDespesa.FieldByName("cdUnidade").AsInteger
        ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
            vbCdOrgao = glfDespesa.FieldByName("cdOrgao").AsInteger
            vbCdUnidade = glfDespesa.FieldByName("cdUnidade").AsInteger
            vbCdDepartamento = glfDespesa.FieldByName("cdDepartamento").AsInteger
        End If

        Dim vbCdNaturezaDespesa As String
        vbCdNaturezaDespesa = glfDespesa.FieldByName("cdNaturezaDespesa").AsString
        Dim vbCdTipoAplicacao As Integer
        Dim vbCdNatDespesaSemMascara As String
        Dim vbCdEsferaOrcamentaria As Short
        ' Takes the second character of the string that supTiraMascara returns for the natureza
        ' code as the application type. For example, a result of 33903900 gives Mid = "3", so the
        ' type is 3; Val yields 0 when that character is missing or not a digit. The natureza sent
        ' to the schedule is the fixed text 000000 rather than the expense's own code.
        vbCdTipoAplicacao = Val(Mid(supTiraMascara(vbCdNaturezaDespesa, vbCdEsferaOrcamentaria), 2, 1))
        vbCdNatDespesaSemMascara = "000000"

        ' Walks every schedule row from the first one; the MoveNext at the bottom of each pass is
        ' what lets the loop reach EOF.
        glfCronograma.MoveFirst()
        Do While glfCronograma.EOF = False
            ' Tela 1 posts type 411 with a sequence reference of 0. Tela 2 posts type 412 with
            ' Estorno_NrSequenciaReserva, the sequence of the reservation being reversed, which
            ' funCarregaInfoMvtoReserva found.
            If glfDados.FieldByName("idTipoTela").AsInteger = 1 Then

                If vbVerificaContaSaldo = True Then
                    If funAtualizaCronograma(411, glfDados.FieldByName("CdUnidadeGestora").AsInteger _
                                                 , glfCronograma.FieldByName("dtMesCronograma").AsInteger _
                                                 , glfDados.FieldByName("dtReservaSaldo").AsDate _
                                                 , vbCdOrgao, vbCdUnidade, vbCdDepartamento _
                                                 , glfDados.FieldByName("cdFonteRecurso").AsInteger _
                                                 , 0 _
                                                 , vbCdTipoAplicacao _
                                                 , vbCdNatDespesaSemMascara _
                                                 , glfDados.FieldByName("nrNotaReservaSaldo").AsInteger _
                                                 , glfDados.FieldByName("nrComplHistorico").AsInteger _
                                                 , glfDados.FieldByName("nrMovDisponivel").AsInteger _
                                                 , 0 _
                                                 , glfCronograma.FieldByName("vlCronograma").AsCurrency _
                                                 , fugRetornaidCdAplicacao(glfDados.FieldByName("CdAplicacao").AsInteger, 0) _
                                                 , 0 _
                                                 , 0 _
                                                 , 0 _
                                                 , "") = False Then
                        funGravaAtualizaCronograma = False
                        Exit Function
                    End If
                Else
                    If funAtualizaCronograma(411 _
                                             , glfDados.FieldByName("CdUnidadeGestora").AsInteger _
                                             , glfCronograma.FieldByName("dtMesCronograma").AsInteger _
                                             , glfDados.FieldByName("DtReservaSaldo").AsDate _
                                             , vbCdOrgao, vbCdUnidade, vbCdDepartamento _
                                             , glfDados.FieldByName("cdFonteRecurso").AsInteger _
                                             , fugRetornaidCdAplicacao(glfDados.FieldByName("CdAplicacao").AsInteger, 0) _
                                             , vbCdTipoAplicacao _
                                             , vbCdNatDespesaSemMascara _
                                             , glfDados.FieldByName("nrNotaReservaSaldo").AsInteger _
                                             , glfDados.FieldByName("nrComplHistorico").AsInteger _
                                             , glfDados.FieldByName("nrMovDisponivel").AsInteger _
                                             , 0 _
                                             , glfCronograma.FieldByName("vlCronograma").AsCurrency _
                                             , fugRetornaidCdAplicacao(glfDados.FieldByName("CdAplicacao").AsInteger, 0) _
                                             , 0 _
                                             , 0 _
                                             , 0 _
                                             , "") = False Then

                        funGravaAtualizaCronograma = False
                        Exit Function
                    End If
                End If
            Else

                If vbVerificaContaSaldo = True Then
                    If funAtualizaCronograma(412 _
                                                 , glfDados.FieldByName("CdUnidadeGestora").AsInteger _
                                                 , glfCronograma.FieldByName("dtMesCronograma").AsInteger _
                                                 , glfDados.FieldByName("dtReservaSaldo").AsDate _
                                                 , vbCdOrgao, vbCdUnidade, vbCdDepartamento _
                                                 , glfDados.FieldByName("cdFonteRecurso").AsInteger _
                                                 , 0 _
                                                 , vbCdTipoAplicacao _
                                                 , vbCdNatDespesaSemMascara _
                                                 , glfDados.FieldByName("nrNotaReservaSaldo").AsInteger _
                                                 , glfDados.FieldByName("nrComplHistorico").AsInteger _
                                                 , glfDados.FieldByName("nrMovDisponivel").AsInteger _
                                                 , glfDados.FieldByName("Estorno_NrSequenciaReserva").AsInteger _
                                                 , glfCronograma.FieldByName("vlCronograma").AsCurrency _
                                                 , fugRetornaidCdAplicacao(glfDados.FieldByName("CdAplicacao").AsInteger, 0) _
                                                 , 0 _
                                                 , 0 _
                                                 , 0 _
                                                 , "") = False Then
                        funGravaAtualizaCronograma = False
                        Exit Function
                    End If
                Else
                    If funAtualizaCronograma(412 _
                                                 , glfDados.FieldByName("CdUnidadeGestora").AsInteger _
                                                 , glfCronograma.FieldByName("dtMesCronograma").AsInteger _
                                                 , glfDados.FieldByName("dtReservaSaldo").AsDate _
                                                 , vbCdOrgao, vbCdUnidade, vbCdDepartamento _
                                                 , glfDados.FieldByName("cdFonteRecurso").AsInteger _
                                                 , fugRetornaidCdAplicacao(glfDados.FieldByName("CdAplicacao").AsInteger, 0) _
                                                 , vbCdTipoAplicacao _
                                                 , vbCdNatDespesaSemMascara _
                                                 , glfDados.FieldByName("nrNotaReservaSaldo").AsInteger _
                                                 , glfDados.FieldByName("nrComplHistorico").AsInteger _
                                                 , glfDados.FieldByName("nrMovDisponivel").AsInteger _
                                                 , glfDados.FieldByName("Estorno_NrSequenciaReserva").AsInteger _
                                                 , glfCronograma.FieldByName("vlCronograma").AsCurrency _
                                                 , fugRetornaidCdAplicacao(glfDados.FieldByName("CdAplicacao").AsInteger, 0) _
                                                 , 0 _
                                                 , 0 _
                                                 , 0 _
                                                 , "") = False Then
                        funGravaAtualizaCronograma = False
                        Exit Function
                    End If
                End If
            End If
            glfCronograma.MoveNext()
        Loop

        funGravaAtualizaCronograma = True

    End Function

    ''' <summary>
    ''' Moves the ReservaSaldo counter past the note number used here; reversals return True without
    ''' touching it. If the counter is higher than the note, the note is raised to it, and counter
    ''' plus one is stored as next. Example: counter 57 and note 57 store 58. A note of 60 supplied
    ''' by integration stores 61. A note of 50 is replaced by 57, and 58 is stored.
    ''' </summary>
    Private Function funAtualizaParNumeracao() As Boolean

        ' Atualiza tabela de Numeração.
        ' funGravaReservaSaldo ja pode ter atualizado a proxima numeração.
        ' Caso nao atualizou ( se foi informado um numero de nota ), so atualizo a numeração.

        If glfDados.FieldByName("idTipoTela").AsInteger = 2 Then
            funAtualizaParNumeracao = True
            Exit Function
        End If

        Dim vbCdUnidadeGestora As Short

        ' Carrega o código da Ug à ser movimentada.
        vbCdUnidadeGestora = glfDados.FieldByName("CdUnidadeGestora").AsInteger

        ' Armazena o Código da Ug enquanto os parâmetros "Instituição Governamental e Seqüência de empenho por Ug = Única".
        If glfTipoInstituicao = 1 AndAlso glfidSequenciaEmpenhoUG = 1 Then
            ' Same UG substitution as in subCarregaNrReservaNovo, so the counter read and advanced
            ' here is the one the note number came from.
            vbCdUnidadeGestora = Val(glbCdUgCriacao)
        End If

        ' Carrega a numeração atual.
        Dim vbNrMovimentoAtual As Integer
        vbNrMovimentoAtual = fugObterNumeracaoAtual(enumProximaNumeracao.ReservaSaldo, glbExercicio, vbCdUnidadeGestora)
        If vbNrMovimentoAtual > glfDados.FieldByName("nrNotaReservaSaldo").AsInteger Then
            glfDados.FieldByName("nrNotaReservaSaldo").AsInteger = vbNrMovimentoAtual
        Else
            vbNrMovimentoAtual = glfDados.FieldByName("nrNotaReservaSaldo").AsInteger
        End If

        ' Atualiza o número de nota para próxima numeração.
        If fugAtualizaProximaNumeracao(enumProximaNumeracao.ReservaSaldo, vbNrMovimentoAtual + 1, glbExercicio, vbCdUnidadeGestora) = False Then
            funAtualizaParNumeracao = False
            Exit Function
        End If

        funAtualizaParNumeracao = True

    End Function

    ''' <summary>
    ''' Adds the reserved value to SaldoCentroCusto for the reservation month, or subtracts it for a
    ''' reversal. It is skipped entirely for idSistema 6 and whenever glfidUtilizaCentroCusto is not
    ''' 2. Reservations are always posted. Reversals are posted only when they carry a note number
    ''' and funIdReservaViaLC reports False. A failed update returns False with a message.
    ''' </summary>
    Private Function funAtualizaSaldoCentroCusto(ByRef parMensagemErro As String) As Boolean

        ' Se Sistema Academus, não executa essa rotina.
        If Me.glfDados.FieldByName("idSistema").AsInteger = 6 Then
            funAtualizaSaldoCentroCusto = True
            Exit Function
        End If

        ' Se vai utilizar controle de centro de custo, não é nota estorno gerado automaticamente e não é integrado pelo Sistema Licitações e Contratos, atualiza a tabela SaldoCentroCusto.
        If Me.glfidUtilizaCentroCusto = 2 Then
            If (Me.glfDados.FieldByName("idTipoTela").AsInteger = 1 _
                OrElse (Me.glfDados.FieldByName("idTipoTela").AsInteger = 2 _
                    AndAlso Me.glfDados.FieldByName("nrNotaReservaSaldo").AsInteger <> 0 _
                    AndAlso Me.funIdReservaViaLC = False)) Then

                ' Instancia objeto SaldoCentroCusto.
                Dim vbSaldoCentroCusto As New objSaldoCentroCusto

                vbSaldoCentroCusto.cdCentroCusto = Me.glfDados.FieldByName("cdCentroCusto").AsInteger
                vbSaldoCentroCusto.dtMesMovimento = Month(Me.glfDados.FieldByName("dtReservaSaldo").AsDate)
                If Me.glfDados.FieldByName("idTipoTela").AsInteger = 1 Then
                    vbSaldoCentroCusto.vlReservado = Me.glfDados.FieldByName("vlReservaSaldo").AsCurrency
                ElseIf Me.glfDados.FieldByName("idTipoTela").AsInteger = 2 Then
                    ' Negating the amount lets the same update routine undo the reservation: a
                    ' reversal of 150,00 posts -150,00.
                    vbSaldoCentroCusto.vlReservado = Me.glfDados.FieldByName("vlReservaSaldo").AsCurrency * -1
                End If

                ' Atualiza a tabela SaldoCentroCusto.
                If vbSaldoCentroCusto.funAtualizaRegistro_SaldoCentroCusto(Me.glfDados.FieldByName("DescricaoLog").AsString, Me.glfDados.FieldByName("dtreservaSaldo").AsDate, 0) = False Then
                    parMensagemErro = "Erro na atualização do saldo por Centro de Custo."
                    funAtualizaSaldoCentroCusto = False
                    Exit Function
                End If
            End If
        End If
        funAtualizaSaldoCentroCusto = True
    End Function

    ''' <summary>
    ''' Posts the reserved value into SaldoDespesa for the UG, expense and reservation month:
    ''' positive for tela 1, negated for tela 2. The return value starts as False, so the error exit
    ''' only has to set the message.
    ''' </summary>
    Private Function funAtualizaSaldoDespesa(ByRef parMensagemErro As String) As Boolean

        ' Instancia objeto SaldoDespesa
        Dim vbSaldoDespesa As New objSaldoDespesa

        ' Inicializa variável de retorno.
        funAtualizaSaldoDespesa = False

        ' Carrega propriedades para atualização da tabela SaldoDespesa.
        vbSaldoDespesa.cdUnidadeGestora = Me.glfDados.FieldByName("CdUnidadeGestora").AsInteger
        vbSaldoDespesa.cdDespesa = Me.glfDados.FieldByName("cdDespesa").AsInteger
        ' Only the month number of dtReservaSaldo is kept, so the balance row is chosen by month;
        ' any date in March gives 3.
        vbSaldoDespesa.dtMesMovimento = Month(Me.glfDados.FieldByName("dtReservaSaldo").AsDate)
        If Me.glfDados.FieldByName("idTipoTela").AsInteger = 1 Then
            vbSaldoDespesa.vlReserva = Me.glfDados.FieldByName("vlReservaSaldo").AsCurrency
        ElseIf Me.glfDados.FieldByName("idTipoTela").AsInteger = 2 Then
            vbSaldoDespesa.vlReserva = Me.glfDados.FieldByName("vlReservaSaldo").AsCurrency * -1
        End If

        ' Atualiza a tabela SaldoDespesa
        If vbSaldoDespesa.funAtualizaRegistro_SaldoDespesa(Me.glfDados.FieldByName("DescricaoLog").AsString, Me.glfDados.FieldByName("dtReservaSaldo").AsDate) = False Then
            parMensagemErro = "Erro na atualização do saldo da despesa."
            Exit Function
        End If

        funAtualizaSaldoDespesa = True

    End Function

    ''' <summary>
    ''' Runs the accounting engine for event 11 (reservation) or 12 (reversal). It loads the expense
    ''' fields for the UG, then copies date, value, movement sequence, fact-control number and
    ''' process data from Data. The engine's result and message are returned unchanged. The rules
    ''' engine given to Executa, possibly Nothing, is passed through.
    ''' </summary>
    Private Function funChamaEngrenagem(ByRef parMensagemErro As String, ByVal parMotorRegras As SULibrary.clsMotorRegras) As Boolean

        Dim vbCdFuncionalidade As Short

        ' Instancia objeto de Engrenagem
        Dim vbEngrenagem As New clsEngrenagemContabil

        Select Case Me.glfDados.FieldByName("idTipoTela").AsInteger
            Case 1
                vbCdFuncionalidade = 11
            Case 2
                vbCdFuncionalidade = 12
        End Select

        ' Carrega parametros para Engrenagem.
        vbEngrenagem.InicializaContainer()

        ' Seta tipo de evento a executar.
        vbEngrenagem.Evento = vbCdFuncionalidade

        ' Carrega as despesas
        If glbUFPrefeitura = "ES" Then
            vbEngrenagem.CarregaCamposReceitaDespesa(1, Me.glfDados.FieldByName("CdUnidadeGestora").AsInteger, Me.glfDados.FieldByName("cdDespesa").AsInteger, Me.glfDados.FieldByName("cdDespesaSecundaria").AsInteger, False)
        Else
            vbEngrenagem.CarregaCamposReceitaDespesa(1, Me.glfDados.FieldByName("CdUnidadeGestora").AsInteger, Me.glfDados.FieldByName("cdDespesa").AsInteger, 0, False)
        End If

        ' Carrega o restante dos dados.
        vbEngrenagem.Data.FieldByName("dtMovimento").AsDate = Me.glfDados.FieldByName("dtReservaSaldo").AsDate
        vbEngrenagem.Data.FieldByName("vlMovimento").AsCurrency = Me.glfDados.FieldByName("vlReservaSaldo").AsCurrency
        ' cdCategoria is copied from the natureza code that CarregaCamposReceitaDespesa just
        ' loaded into the engine, so that call must come first.
        vbEngrenagem.Data.FieldByName("cdCategoria").AsString = vbEngrenagem.Data.FieldByName("CdNaturezaDespesa").AsString
        ' nrMovDisponivel holds the sequence of the movement written by funGravaMovimentoReserva,
        ' which is why the engine runs after it.
        vbEngrenagem.Data.FieldByName("nrSequenciaSistema").AsInteger = Me.glfDados.FieldByName("nrMovDisponivel").AsInteger
        vbEngrenagem.Data.FieldByName("idFuncionalidade").AsInteger = vbCdFuncionalidade
        vbEngrenagem.Data.FieldByName("nrControleFatoContabil").AsString = Me.glfDados.FieldByName("nrControleFatoContabil").AsString
        vbEngrenagem.Data.FieldByName("idSistema").AsInteger = Me.glfDados.FieldByName("idSistema").AsInteger
        vbEngrenagem.Data.FieldByName("dtAnoProcessoAdministrativo").AsInteger = Me.glfDados.FieldByName("dtAnoProcessoAdministrativo").AsInteger
        vbEngrenagem.Data.FieldByName("nrProcessoAdministrativo").AsInteger = Me.glfDados.FieldByName("nrProcessoAdministrativo").AsInteger

        ' Executa a Engrenagem.
        funChamaEngrenagem = vbEngrenagem.Executar(parMensagemErro, True, False, "", parMotorRegras)

    End Function

    ''' <summary>
    ''' Stores dsComplHistorico as a complement record and writes the number it is given back into
    ''' nrComplHistorico, which the movement and schedule steps then reference. For a reversal of a
    ''' note that funIdReservaViaLC recognises, a fixed suffix is appended. Text that is empty or
    ''' only spaces is skipped with True, leaving nrComplHistorico as the caller set it.
    ''' </summary>
    Private Function funGravaComplHistorico() As Boolean

        Dim parDsComplHistorico As String
        parDsComplHistorico = Me.glfDados.FieldByName("dsComplHistorico").AsString
        If Me.glfDados.FieldByName("idTipoTela").AsInteger = 2 Then
            If funIdReservaViaLC() = True Then
                parDsComplHistorico = Me.glfDados.FieldByName("dsComplHistorico").AsString & " - Estornado via Sistema Contoso CP"
            End If
        End If

        ' Se não foi informado um historico, não grava-o na tabela de complemento de histórico.
        If LTrim(parDsComplHistorico) = "" Then
            funGravaComplHistorico = True
            Exit Function
        End If

        ' Instancia objeto para Inserção do histórico complementar.
        Dim vbHistorico As New objComplementoHistorico
        vbHistorico.cdUnidadeGestora = Me.glfDados.FieldByName("cdUnidadeGestora").AsInteger
        ' The number is sent as 0; after the update, the object's nrComplHistorico is read back as
        ' the number that was assigned.
        vbHistorico.nrComplHistorico = 0
        vbHistorico.dsComplHistorico = RTrim(parDsComplHistorico)

        ' Insere histórico complementar na tabela ComplementoHistorico.
        If vbHistorico.funAtualizaRegistro_ComplementoHistorico(Me.glfDados.FieldByName("dtReservaSaldo").AsDate) = False Then
            funGravaComplHistorico = False
            Exit Function
        Else
            Me.glfDados.FieldByName("nrComplHistorico").AsInteger = vbHistorico.nrComplHistorico
        End If

        funGravaComplHistorico = True

    End Function

    ''' <summary>
    ''' For tela 1, inserts the ReservaSaldo row. That row includes the previous expense balance,
    ''' taken before any write, and the application id from fugRetornaidCdAplicacao. For tela 2, it
    ''' adds the reversal value to vlEstornoReserva on the row matching the UG, note and expense,
    ''' through an SQL string.
    ''' </summary>
    Private Function funGravaReservaSaldo(ByVal parvlSaldoAnteriorDespesa As Decimal) As Boolean

        Dim vbAuxStr As String

        Dim vbSql As clsContainerDB
        vbSql = New clsContainerDB

        If Me.glfDados.FieldByName("idTipoTela").AsInteger = 1 Then
            ' Inserindo dados na Nota de Empenho de Reserva de Saldo.
            vbSql.Servico = enumContainerDBServico.enuInsert
            vbSql.Inicializar("ReservaSaldo", enuBancoFinanceira.enuDBMvto, TipoParametro.enu_TableSO)

            vbSql.Data.FieldByName("cdUnidadeGestora").AsInteger = Me.glfDados.FieldByName("cdUnidadeGestora").AsInteger
            vbSql.Data.FieldByName("nrNotaReservaSaldo").AsInteger = Me.glfDados.FieldByName("nrNotaReservaSaldo").AsInteger
            vbSql.Data.FieldByName("nrProcessoCompra").AsString = Me.glfDados.FieldByName("nrProcessoCompra").AsString
            vbSql.Data.FieldByName("cdDespesa").AsInteger = Me.glfDados.FieldByName("cdDespesa").AsInteger
            vbSql.Data.FieldByName("cdCentroCusto").AsInteger = Me.glfDados.FieldByName("cdCentroCusto").AsInteger
            vbSql.Data.FieldByName("dtReservaSaldo").AsDate = Me.glfDados.FieldByName("dtReservaSaldo").AsDate
            vbSql.Data.FieldByName("vlReservaSaldo").AsCurrency = Me.glfDados.FieldByName("vlReservaSaldo").AsCurrency
            vbSql.Data.FieldByName("cdFonteRecurso").AsInteger = Me.glfDados.FieldByName("cdFonteRecurso").AsInteger
            vbSql.Data.FieldByName("cdAplicacao").AsInteger = fugRetornaidCdAplicacao(Me.glfDados.FieldByName("cdAplicacao").AsInteger, 0)
            vbSql.Data.FieldByName("dtAnoProcessoCompra").AsInteger = Me.glfDados.FieldByName("dtAnoProcessoCompra").AsInteger
            vbSql.Data.FieldByName("vlSaldoAnteriorDespesa").AsCurrency = parvlSaldoAnteriorDespesa
            vbSql.Data.FieldByName("cdTipoProcesso").AsInteger = Me.glfDados.FieldByName("cdTipoProcesso").AsInteger
            vbSql.Data.FieldByName("nrPedidoEmpenho").AsInteger = Me.glfDados.FieldByName("nrPedidoEmpenho").AsInteger
            vbSql.Data.FieldByName("idsistema").AsInteger = Me.glfDados.FieldByName("idsistema").AsInteger

            vbSql("dtAnoProcessoAdministrativo").AsInteger = Me.glfDados.FieldByName("dtAnoProcessoAdministrativo").AsInteger
            vbSql("nrProcessoAdministrativo").AsInteger = Me.glfDados.FieldByName("nrProcessoAdministrativo").AsInteger

            ' Executa SQL.
            If vbSql.Executar() = False Then
                funGravaReservaSaldo = False
                Exit Function
            End If

        ElseIf Me.glfDados.FieldByName("idTipoTela").AsInteger = 2 Then
            ' Atualiza a tabela ReservaSaldo
            vbAuxStr = "UPDATE ReservaSaldo SET "
            ' funSQLAjustaNumericoDecimal formats the value for the SQL text. The sum is done in
            ' the database, so partial reversals accumulate: 200,00 and then 300,00 raise
            ' vlEstornoReserva by 500,00.
            vbAuxStr = vbAuxStr & "vlEstornoReserva = vlEstornoReserva + " & funSQLAjustaNumericoDecimal(Me.glfDados.FieldByName("vlReservaSaldo").AsCurrency)
            vbAuxStr = vbAuxStr & " WHERE cdUnidadeGestora = " & Me.glfDados.FieldByName("cdUnidadeGestora").AsInteger
            vbAuxStr = vbAuxStr & " AND nrNotaReservaSaldo = " & Me.glfDados.FieldByName("nrNotaReservaSaldo").AsInteger
            vbAuxStr = vbAuxStr & " AND cdDespesa = " & Me.glfDados.FieldByName("cdDespesa").AsInteger

            Dim vbRs As New RecordSetFinanceira
            vbRs.ExecSQL(vbAuxStr, enuBancoFinanceira.enuDBMvto)
        End If

        funGravaReservaSaldo = True

    End Function

    ''' <summary>
    ''' Returns True only when glfIdIntegradoLC is set and a ReservaSaldo row exists for the UG and
    ''' note with a cdTipoProcesso other than 0. It tags the reversal history text and keeps those
    ''' reversals out of the cost-centre update.
    ''' </summary>
    Private Function funIdReservaViaLC() As Boolean

        ' Identifica se o empenho foi importado pelo Sistema CP ou não.
        ' Caso seja de Reserva de Saldo e Reserva de dotação, é gravado na tabela ReservaSaldo o valor -9 no campo cdTipoProcesso.
        funIdReservaViaLC = False
        If Me.glfIdIntegradoLC = True Then
            If supExisteSQL("SELECT TOP 1 nrNotaReservaSaldo FROM ReservaSaldo " _
                       & " WHERE cdUnidadeGestora = " & Me.glfDados.FieldByName("CdUnidadeGestora").AsString _
                       & " AND nrNotaReservaSaldo = " & Me.glfDados.FieldByName("nrNotaReservaSaldo").AsInteger _
                       & " AND cdTipoProcesso <> 0", 0, glbDatabaseMvtoODBC) = True Then
                funIdReservaViaLC = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Fills the reversal context and checks it. Both Estorno_ fields are cleared first, so a
    ''' reservation never carries values from an earlier call. For tela 2, it finds the sequence of
    ''' the type 411 movement and the date of the original reservation. It then rejects a reversal
    ''' dated before the reservation, one refused by funEstornoValido, or one larger than the
    ''' remaining reservation balance. It returns False until every check passes.
    ''' </summary>
    Private Function funCarregaInfoMvtoReserva(ByRef parMensagemErro As String) As Boolean

        Dim vbSql As String
        Dim vbRs As RecordSetFinanceira
        Dim vbReservaSaldoSRV As New ReservaSaldoSRV

        ' Inicializa campos de controle de estorno.
        funCarregaInfoMvtoReserva = False
        Me.glfDados.FieldByName("Estorno_NrSequenciaReserva").AsInteger = 0
        Me.glfDados.FieldByName("Estorno_DtReservaSaldo").AsString = ""

        ' Procura o Nr Sequencia da reserva se a key de selecao for o numero da nota.
        If Me.glfDados.FieldByName("idTipoTela").AsInteger = 2 Then

            ' Busca o nrSequencia da Reserva de Saldo
            vbRs = New RecordSetFinanceira
            vbSql = "SELECT TOP 1 nrSequencia FROM Movimento"
            vbSql = vbSql & " WHERE cdUnidadeGestora = " & Me.glfDados.FieldByName("cdUnidadeGestora").AsInteger
            vbSql = vbSql & " AND nrNotaReservaSaldo = " & Me.glfDados.FieldByName("nrNotaReservaSaldo").AsInteger
            vbSql = vbSql & " AND cdTipoMovimento = 411"
            vbRs.ExecSQL(vbSql, enuBancoFinanceira.enuDBMvto)
            If vbRs.EOF = False Then
                Me.glfDados.FieldByName("Estorno_NrSequenciaReserva").AsInteger = vbRs("nrSequencia")
            End If
            vbRs = Nothing

            ' Busca o dtReservaSaldo da reserva de saldo.
            vbRs = New RecordSetFinanceira
            vbSql = "SELECT TOP 1 dtReservaSaldo FROM ReservaSaldo" _
                  & " WHERE cdUnidadeGestora = " & Me.glfDados.FieldByName("cdUnidadeGestora").AsInteger
            vbSql = vbSql & " AND nrNotaReservaSaldo = " & Me.glfDados.FieldByName("nrNotaReservaSaldo").AsInteger
            vbRs.ExecSQL(vbSql, enuBancoFinanceira.enuDBMvto)
            If vbRs.EOF = False Then
                Me.glfDados.FieldByName("Estorno_DtReservaSaldo").AsDate = vbRs("dtReservaSaldo")
            End If
            vbRs = Nothing

            ' Valida se a data do estorno não é anterior à data da reserva.
            If VB6VariantMethods.DateDiff6("d", Me.glfDados.FieldByName("dtReservaSaldo").AsDate, Me.glfDados.FieldByName("Estorno_DtReservaSaldo").AsDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                parMensagemErro = "Data de movimento menor que data da reserva de saldo!"
                Exit Function
            End If

            ' Verifica se já houve estorno para a reserva indicada.
            If funEstornoValido(glfDados.FieldByName("cdUnidadeGestora").AsInteger, glfDados.FieldByName("Estorno_NrSequenciaReserva").AsInteger, True, "") = False Then
                Exit Function
            End If

            ' Verifica se o valor do estorno informado não é maior que a diferença da reserva de saldo pelas dotações já estornadas.
            Dim vbSaldoReserva As Decimal = vbReservaSaldoSRV.ObterSaldoReserva(Me.glfDados.FieldByName("cdUnidadeGestora").AsInteger, Me.glfDados.FieldByName("nrNotaReservaSaldo").AsInteger)
            ' The reversal must fit the remaining reservation balance. With 300,00 left and 500,00
            ' requested, the message reports both values and False is returned; an equal amount
            ' passes.
            If vbSaldoReserva < Me.glfDados.FieldByName("vlReservaSaldo").AsCurrency Then
                parMensagemErro = "O valor do estorno (" & VB6Methods.Format6(Me.glfDados.FieldByName("vlReservaSaldo").AsCurrency, "####,###,###,##0.00", 0, 0) & ") é maior do que o saldo da reserva (" & VB6Methods.Format6(vbSaldoReserva, "####,###,###,##0.00", 0, 0) & ")."
                Exit Function
            End If
        End If

        funCarregaInfoMvtoReserva = True

    End Function

    ''' <summary>
    ''' Computes the expense balance up to and including the reservation date: the summed saldo
    ''' minus the summed reserve and blocked amounts from QuerySaldoDespesa, with each null sum
    ''' treated as 0. Example: saldo 10.000,00, reserva 2.000,00 and bloqueado 500,00 give 7.500,00.
    ''' With no matching rows every sum is null, so the result is 0.
    ''' </summary>
    Private Function funSaldoAnteriorDespesa() As Decimal

        Dim vbSql As String
        Dim vbRs As RecordSetFinanceira
        vbRs = New RecordSetFinanceira

        funSaldoAnteriorDespesa = 0

        vbSql = "Select SUM(vlSaldoDotacao) As Saldo, "
        ' 03/03/06 - solicitado novo cálculo do saldo da dotação.
        vbSql = vbSql & "SUM(vlTotalDeCreditosMenosEstorno) as SaldoDotacao, "
        vbSql = vbSql & "SUM(vlReservaDeDotacaoMenosEstorno) As Reserva, "
        vbSql = vbSql & "SUM(VlBloqueadoMenosEstorno) As Bloqueado "
        vbSql = vbSql & "From QuerySaldoDespesa "

        vbSql = vbSql & "Where cdUnidadeGestora = " & Me.glfDados.FieldByName("CdUnidadeGestora").AsInteger
        vbSql = vbSql & " And cdDespesa = " & Me.glfDados.FieldByName("cdDespesa").AsInteger

        vbSql = vbSql & " And dtMovimento <= " & funSQLAjustaData(Me.glfDados.FieldByName("dtReservaSaldo").AsDate)
        vbRs.ExecSQL(vbSql, enuBancoFinanceira.enuDBMvto)

        funSaldoAnteriorDespesa = If(IsNull(vbRs("saldo")), 0, vbRs("saldo")) _
                                - (If(IsNull(vbRs("Reserva")), 0, vbRs("Reserva")) _
                                  + If(IsNull(vbRs("Bloqueado")), 0, vbRs("Bloqueado")))

        vbRs = Nothing

    End Function

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Rebuilds the field list of Data and inserts its one row, discarding earlier values. It must
    ''' run before the caller fills Data and before Executa reads any field. The numbered month
    ''' pairs carry the schedule inside Data for the idSistema 6 path.
    ''' </summary>
    Public Function InicializaContainer() As Boolean

        ' Função que inicializa a estrutura de dados do container
        Dim vbIdxMes As Byte

        Me.glfDados.DeleteFields()

        Me.glfDados.AddField("idTipoTela", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("DescricaoLog", enuContainerDataType.enu_String)
        Me.glfDados.AddField("cdUnidadeGestora", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("nrNotaReservaSaldo", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("nrProcessoCompra", enuContainerDataType.enu_String)
        Me.glfDados.AddField("cdDespesa", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("cdCentroCusto", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("dtReservaSaldo", enuContainerDataType.enu_Date)
        Me.glfDados.AddField("vlReservaSaldo", enuContainerDataType.enu_Currency)
        Me.glfDados.AddField("cdFonteRecurso", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("cdAplicacao", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("dtAnoProcessoCompra", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("dsComplHistorico", enuContainerDataType.enu_String)
        Me.glfDados.AddField("cdDespesaSecundaria", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("cdObjetoDespesa", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("cdHistoricoPadrao", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("cdUsuario", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("cdTipoProcesso", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("nrPedidoEmpenho", enuContainerDataType.enu_Integer)

        Me.glfDados.AddField("dtAnoProcessoAdministrativo", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("nrProcessoAdministrativo", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("nrComplHistorico", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("nrControleFatoContabil", enuContainerDataType.enu_String)
        Me.glfDados.AddField("nrMovDisponivel", enuContainerDataType.enu_Integer)

        ' Para identificar se é estorno, estornos parciais.
        Me.glfDados.AddField("Estorno_NrSequenciaReserva", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("Estorno_DtReservaSaldo", enuContainerDataType.enu_Date)

        ' Id utilizado para atualização
        Me.glfDados.AddField("idInutil", enuContainerDataType.enu_Integer)

        ' 01/07/06 - incrementos para auxílio na regra de estorno na recuperação
        '            da reserva da dotação orçamentária
        Me.glfDados.AddField("idSistema", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("CdRegra", enuContainerDataType.enu_String)
        Me.glfDados.AddField("cdProtocoloIdentificacao", enuContainerDataType.enu_String)
        Me.glfDados.AddField("Protocolo", enuContainerDataType.enu_String)
        Me.glfDados.AddField("idEstorno", enuContainerDataType.enu_Integer)
        Me.glfDados.AddField("cdProtocoloIdentificacaoEstorno", enuContainerDataType.enu_String)

        ' Colunas referentes ao cronograma 
        Me.glfDados.AddField("DtMovimento", enuContainerDataType.enu_Date)
        Me.glfDados.AddField("vlMovimento", enuContainerDataType.enu_Currency)

        ' Produces dtMesCronograma1 to dtMesCronograma12 and vlCronograma1 to vlCronograma12, the
        ' same names funParametrosIniciaisGravacao builds with its own index.
        For vbIdxMes = 1 To 12
            glfDados.AddField("dtMesCronograma" & vbIdxMes, enuContainerDataType.enu_Integer)
            glfDados.AddField("vlCronograma" & vbIdxMes, enuContainerDataType.enu_Currency)
        Next

        ' Inicializa registro do container.
        Me.glfDados.Insert()

        InicializaContainer = True

    End Function

    ''' <summary>
    ''' Writes the movement through clsMovimento: type 411 and fact 11 for a reservation, 412 and
    ''' fact 12 for a reversal. It copies the new movement's nrSequencia into nrMovDisponivel and
    ''' its nrControleFatoContabil into Data; the schedule and engine steps read these later, so
    ''' this must run before them. vlReservado is 0 for a reservation and the previous expense
    ''' balance for a reversal.
    ''' </summary>
    Private Function funGravaMovimentoReserva(ByVal parvlSaldoAnteriorDespesa As Decimal) As Boolean

        ' Instancia objeto de movimento.
        Dim vbMovimento As New clsMovimento

        vbMovimento.DescricaoLog = Me.glfDados.FieldByName("DescricaoLog").AsString

        ' Inicializa container de dados para gravação.
        vbMovimento.InicializaContainer()

        ' Carrega propriedades
        vbMovimento.Data("dtMovimento").AsDate = Me.glfDados.FieldByName("dtReservaSaldo").AsDate
        vbMovimento.Data("cdContaContabil").AsInteger = 0
        vbMovimento.Data("cdDespesa").AsInteger = Me.glfDados.FieldByName("cdDespesa").AsInteger
        vbMovimento.Data("cdDespesaSecundaria").AsInteger = Me.glfDados.FieldByName("cdDespesaSecundaria").AsInteger
        vbMovimento.Data("cdObjetoDespesa").AsInteger = Me.glfDados.FieldByName("cdObjetoDespesa").AsInteger

        If Me.glfDados.FieldByName("idTipoTela").AsInteger = 1 Then
            vbMovimento.Data("cdTipoMovimento").AsInteger = 411
        ElseIf Me.glfDados.FieldByName("idTipoTela").AsInteger = 2 Then
            vbMovimento.Data("cdTipoMovimento").AsInteger = 412
        End If

        vbMovimento.Data("vlMovimento").AsCurrency = Me.glfDados.FieldByName("vlReservaSaldo").AsCurrency
        vbMovimento.Data("cdHistoricoPadrao").AsInteger = Me.glfDados.FieldByName("cdHistoricoPadrao").AsInteger
        vbMovimento.Data("nrComplHistorico").AsInteger = Me.glfDados.FieldByName("nrComplHistorico").AsInteger
        If Me.glfDados.FieldByName("idTipoTela").AsInteger = 1 Then
            ' Reserva dotação nova.
            vbMovimento.Data("vlReservado").AsCurrency = 0
        ElseIf Me.glfDados.FieldByName("idTipoTela").AsInteger = 2 Then
            ' Estorno de reserva de dotação.
            vbMovimento.Data("vlReservado").AsCurrency = parvlSaldoAnteriorDespesa
        End If

        vbMovimento.Data("nrNotaReservaSaldo").AsInteger = Me.glfDados.FieldByName("nrNotaReservaSaldo").AsInteger
        vbMovimento.Data("cdUsuario").AsInteger = Me.glfDados.FieldByName("cdUsuario").AsInteger
        vbMovimento.Data("cdUnidadeGestora").AsInteger = Me.glfDados.FieldByName("cdUnidadeGestora").AsInteger
        ' Links a reversal to the original 411 movement; for a reservation the cleared field gives
        ' 0.
        vbMovimento.Data("nrSequenciaSistema").AsInteger = Me.glfDados.FieldByName("Estorno_NrSequenciaReserva").AsInteger
        ' The system history code repeats the movement type, so it is 411 or 412.
        vbMovimento.Data("cdHistoricoSistema").AsInteger = vbMovimento.Data("cdTipoMovimento").AsInteger
        vbMovimento.Data("cdFonteRecurso").AsInteger = Me.glfDados.FieldByName("cdFonteRecurso").AsInteger
        vbMovimento.Data("cdAplicacao").AsInteger = fugRetornaidCdAplicacao(Me.glfDados.FieldByName("cdaplicacao").AsInteger, 0)
        If Me.glfDados.FieldByName("idTipoTela").AsInteger = 1 Then
            vbMovimento.Data("idFatoContabil").AsInteger = 11
        ElseIf Me.glfDados.FieldByName("idTipoTela").AsInteger = 2 Then
            vbMovimento.Data("idFatoContabil").AsInteger = 12
        End If
        vbMovimento.Data("idSistema").AsInteger = Me.glfDados.FieldByName("idSistema").AsInteger

        If vbMovimento.Executar = False Then
            funGravaMovimentoReserva = False
            Exit Function
        End If

        ' Pega o número de controle de fato contábil carregado pelo Engrenagem.
        Me.glfDados.FieldByName("nrControleFatoContabil").AsString = vbMovimento.Data("nrControleFatoContabil").AsString
        Me.glfDados.FieldByName("nrMovDisponivel").AsInteger = vbMovimento.Data("nrSequencia").AsInteger

        funGravaMovimentoReserva = True

    End Function

    ''' <summary>
    ''' With the schedule on, at least one row is required and the vlCronograma total must equal
    ''' vlReservaSaldo exactly. For example, rows of 400,00 and 600,00 pass for a value of 1.000,00.
    ''' Rows of 400,00 and 500,00 fail with a message naming 900,00 and 1.000,00. With the schedule
    ''' off it returns True.
    ''' </summary>
    Private Function funPodeGravar(ByRef parMensagemErro As String) As Boolean

        ' Esta função efetua diversas validações para assegurar que está tudo OK antes de iniciar a gravação,
        ' para evitar ficar com uma transação pela metade.

        Dim vbValor As Decimal
        vbValor = 0

        ' Validações.

        If Me.glfUsaCronograma = True Then

            If Me.glfCronograma.Count = 0 Then
                parMensagemErro = "Não foi informado o detalhamento do Cronograma de Desembolso."
                funPodeGravar = False
                Exit Function
            End If

            ' Verify the total is equal to the amount of the reserve transaction
            vbValor = Me.glfCronograma.FieldByName("vlCronograma").Sum

            If vbValor <> Me.glfDados.FieldByName("vlReservaSaldo").AsCurrency Then
                parMensagemErro = "O valor informado para o Cronograma de Desembolso (" & VB6Methods.Format6(vbValor, "####,###,###,##0.00", 0, 0) & ") "
                ' The wording mentions the reversal when idTipoTela is 2.
                parMensagemErro = parMensagemErro & "é diferente do valor " & If(Me.glfDados.FieldByName("idTipoTela").AsInteger = 2, "do estorno da ", "da ")
                parMensagemErro = parMensagemErro & "Reserva de Saldo (" & VB6Methods.Format6(Me.glfDados.FieldByName("vlReservaSaldo").AsCurrency, "####,###,###,##0.00", 0, 0) & ")."
                funPodeGravar = False
                Exit Function
            End If

        End If

        funPodeGravar = True

    End Function

    ''' <summary>
    ''' Overload without a rules engine; it forwards Nothing as parMotorRegras.
    ''' </summary>
    Public Function Executa(ByRef parMensagemErro As String, ByVal parExecucaoDLL As Boolean) As Boolean
        Return Executa(parMensagemErro, parExecucaoDLL, Nothing)
    End Function

    ''' <summary>
    ''' Runs the whole recording in a fixed order and returns False at the first step that fails,
    ''' with parMensagemErro set wherever that step provides one. The previous expense balance is
    ''' read before SaldoDespesa changes, so it reflects the state before this reservation. The
    ''' complement history is written before the movement that stores its number. The movement is
    ''' written before the schedule and engine that use its sequence.
    ''' </summary>
    Public Function Executa(ByRef parMensagemErro As String, ByVal parExecucaoDLL As Boolean, ByVal parMotorRegras As SULibrary.clsMotorRegras) As Boolean

        ' Inicializações gerais.
        If Me.funParametrosIniciaisGravacao(parMensagemErro) = False Then
            Executa = False
            Exit Function
        End If

        ' Recupera o saldo da despesa mais as transações de crédito até a data da reserva/dotação.
        Dim vbvlSaldoAnteriorDespesa As Decimal
        vbvlSaldoAnteriorDespesa = Me.funSaldoAnteriorDespesa()

        ' Pode gravar ?
        If Me.funPodeGravar(parMensagemErro) = False Then
            Executa = False
            Exit Function
        End If

        ' Atualiza tabela SaldoDespesa.
        If Me.funAtualizaSaldoDespesa(parMensagemErro) = False Then
            Executa = False
            Exit Function
        End If

        ' Grava complemento de histórico.
        If Me.funGravaComplHistorico() = False Then
            Executa = False
            Exit Function
        End If

        ' Atualiza número de nota caso o mesmo ja tenha sido automaticamente.
        If funAtualizaParNumeracao() = False Then
            Executa = False
            Exit Function
        End If

        ' Atualiza Arquivo de movimento.
        If Me.funGravaMovimentoReserva(vbvlSaldoAnteriorDespesa) = False Then
            Executa = False
            Exit Function
        End If

        'Grava os dados na tabela movimento-reserva .
        If Me.funGravaReservaSaldo(vbvlSaldoAnteriorDespesa) = False Then
            Executa = False
            Exit Function
        End If

        ' Atualiza a tabela SaldoCentroCusto.
        If Me.funAtualizaSaldoCentroCusto(parMensagemErro) = False Then
            Executa = False
            Exit Function
        End If

        'Após gravar a reserva o cronograma é gravado/atualizado
        If Me.funGravaAtualizaCronograma = False Then
            Executa = False
            Exit Function
        End If

        If Me.funChamaEngrenagem(parMensagemErro, parMotorRegras) = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Deletes a reservation, or only its reversal, that was created by the given source system.
    ''' After ValidaEclusaoReservaSaldo succeeds, the movement's sequence goes to
    ''' clsExclusaoEmpenho, which gathers dependent movements and recovers the balances. True is
    ''' returned once those calls have run.
    ''' </summary>
    Public Function Exclui(ByVal parNrReservaSaldo As Integer, parCdUnidadeGestora As Short, parExcluirApenasEstorno As Boolean, parSistema As enumSistemaOrigem, ByRef parMensagemErro As String) As Boolean

        Dim vbMovimentoReservaDotacao As MovimentoViewModel
        If ValidaEclusaoReservaSaldo(parNrReservaSaldo, parCdUnidadeGestora, parExcluirApenasEstorno, parSistema, vbMovimentoReservaDotacao, parMensagemErro) = False Then
            Return False
        End If

        Dim vbExclusaoEmpenho As New clsExclusaoEmpenho
        vbExclusaoEmpenho.PreparaListaListaNrSequencia(vbMovimentoReservaDotacao.NrSequencia)
        vbExclusaoEmpenho.ProcuraFilhos(vbMovimentoReservaDotacao.NrSequencia, parCdUnidadeGestora)
        vbExclusaoEmpenho.funRecuperaSaldosExclusao(parCdUnidadeGestora, 0, parMensagemErro, False)
        Return True

    End Function

    ''' <summary>
    ''' Looks up the reversal movement or the reservation movement for the note and UG; Nothing
    ''' means none was found.
    ''' </summary>
    Private Function BuscaMovimentoReservaDotacao(ByVal parNrReservaSaldo As Integer, parCdUnidadeGestora As Short, parExcluirApenasEstorno As Boolean) As MovimentoViewModel

        Dim vbMovimentoServico As New MovimentoServico(False)
        If parExcluirApenasEstorno Then
            Return vbMovimentoServico.ObterMovimentoEstornoReservaSaldo(parNrReservaSaldo, parCdUnidadeGestora, glbDatabaseMvtoODBC)
        Else
            Return vbMovimentoServico.ObterMovimentoReservaSaldo(parNrReservaSaldo, parCdUnidadeGestora, glbDatabaseMvtoODBC)
        End If

    End Function

    ''' <summary>
    ''' Rejects deletion when the movement is missing, comes from another source system, falls in a
    ''' blocked month, or has already been used by commitments. Deleting only a reversal also needs
    ''' enough available balance for the reservation to take effect again. The movement found is
    ''' handed back through parMovimentoReservaDotacao. On a blocked month it returns False, keeping
    ''' the message from funVerificaMesBloqueado.
    ''' </summary>
    Private Function ValidaEclusaoReservaSaldo(ByVal parNrReservaSaldo As Integer, parCdUnidadeGestora As Short, parExcluirApenasEstorno As Boolean, parSistema As enumSistemaOrigem, ByRef parMovimentoReservaDotacao As MovimentoViewModel, ByRef parMensagemErro As String) As Boolean

        parMovimentoReservaDotacao = BuscaMovimentoReservaDotacao(parNrReservaSaldo, parCdUnidadeGestora, parExcluirApenasEstorno)
        If parMovimentoReservaDotacao Is Nothing Then
            ' The message names the reversal when only the reversal was searched.
            parMensagemErro = String.Format("Não foi encontrado {0}Reserva de Saldo {1} para a UG {2}.", IIf(parExcluirApenasEstorno, "Estorno da ", ""), parNrReservaSaldo, parCdUnidadeGestora)
            Return False
        End If

        If parMovimentoReservaDotacao.IdSistema <> parSistema Then
            parMensagemErro = String.Format("Não é possível excluir Reserva de saldo {0} pois esta não foi criada pelo LC.", parNrReservaSaldo)
            Return False
        End If

        If funVerificaMesBloqueado(parMovimentoReservaDotacao.CdUnidadeGestora, parMovimentoReservaDotacao.DtMovimento.Month, #12/30/1899#, False, parMensagemErro, False, 0) = False Then
            Exit Function
        End If

        Dim vbJaFoiUtilizada As Boolean = New MovimentoServico(False).ObterReservaSaldoUtilizada(parNrReservaSaldo, parCdUnidadeGestora, glbDatabaseMvtoODBC)
        If vbJaFoiUtilizada Then
            parMensagemErro = String.Format("Reserva de Saldo {0} para a UG {1} já foi utilizada para Empenhos, não é permitido deleta-la.", parNrReservaSaldo, parCdUnidadeGestora)
            Return False
        End If

        If parExcluirApenasEstorno Then
            If funValidaSaldoDespesa(parMovimentoReservaDotacao, parMensagemErro) = False Then
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Loads the expense balance from 1 January of glbExercicio to glbDtMovimento and requires the
    ''' available amount to cover the movement value, because removing the reversal reserves that
    ''' value again. For example, 800,00 available against a reversal of 1.000,00 is refused.
    ''' </summary>
    Private Function funValidaSaldoDespesa(ByVal parMovimentoReservaDotacao As MovimentoViewModel, ByRef parMensagemErro As String) As Boolean

        Dim vbSaldoDespesaServico As New SaldoDespesaServico
        Dim vbSaldoCorrente As SaldoDespesaDTO
        If vbSaldoDespesaServico.CarregaValoresPorDespesa(parMovimentoReservaDotacao.CdDespesa, "01/01/" & CStr(glbExercicio), VariaveisGlobais.glbDtMovimento, False, vbSaldoCorrente) = False Then
            parMensagemErro = String.Format("Erro ao buscar saldo da Despesa {0}.", parMovimentoReservaDotacao.CdDespesa)
            Return False
        End If

        If vbSaldoCorrente.vlSaldoDisponivel < parMovimentoReservaDotacao.VlMovimento Then
            parMensagemErro = String.Format("Despesa {0} não possui saldo suficiente para cancelar Estorno da Reserva de Saldo {1}.", parMovimentoReservaDotacao.CdDespesa, parMovimentoReservaDotacao.NrNotaReservaSaldo)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Loads the expense row into glfDespesa, always limited to the UG. When CdDespesaSecundaria is
    ''' above 0 it reads the secondary-expense view, matching the main expense as
    ''' cdDespesaPrincipal; otherwise it reads the main view. When no row is found it sets the
    ''' message and returns False, leaving glfDespesa as it was.
    ''' </summary>
    Private Function funCarregaDadosDespesa(ByRef parMensagemErro As String) As Boolean

        Dim vbSql As String
        vbSql = "SELECT TOP 1 * "
        If Me.glfDados.FieldByName("CdDespesaSecundaria").AsInteger > 0 Then
            vbSql = vbSql & "  FROM DATAVIEW_DESPESA_DESPESASECUNDARIA"
            vbSql = vbSql & " WHERE cdDespesa = " & Me.glfDados.FieldByName("CdDespesaSecundaria").AsInteger
            vbSql = vbSql & "   AND cdDespesaPrincipal = " & Me.glfDados.FieldByName("CdDespesa").AsInteger
        Else
            vbSql = vbSql & "  FROM DATAVIEW_DESPESA"
            vbSql = vbSql & " WHERE cdDespesa = " & Me.glfDados.FieldByName("CdDespesa").AsInteger
        End If
        vbSql = vbSql & "   AND cdUnidadeGestora = " & Me.glfDados.FieldByName("CdUnidadeGestora").AsInteger

        Using vbRs As New RecordSetFinanceira
            vbRs.ExecSQL(vbSql, enuBancoFinanceira.enuDBMvto)

            If vbRs.EOF = True Then
                parMensagemErro = "Despesa não está cadastrada"
                funCarregaDadosDespesa = False
                Exit Function
            End If

            ' Cria o container com a despesa selecionada.
            Me.glfDespesa = New SULibrary.clsContainer
            Me.glfDespesa.LoadRecordFromRecordset(vbRs.snapShot)
        End Using

        funCarregaDadosDespesa = True

    End Function

    ''' <summary>
    ''' For a new reservation without a note number, takes the current ReservaSaldo counter as the
    ''' note. Reversals and notes supplied by integration are left as they are. The counter itself
    ''' is advanced later, by funAtualizaParNumeracao.
    ''' </summary>
    Private Sub subCarregaNrReservaNovo()

        ' Carrega número de nota para Reserva de Saldo.
        Dim vbCdUnidadeGestora As Short
        ' Se for Estorno não gera numeração.
        If Me.glfDados.FieldByName("idTipoTela").AsInteger = 2 Then
            Exit Sub
        End If

        ' Não carrega numero da nota caso já tenha sido informado pela integração.
        If Me.glfDados.FieldByName("nrNotaReservaSaldo").AsInteger <> 0 Then
            Exit Sub
        End If

        ' Carrega o código da Ug à ser movimentada.
        vbCdUnidadeGestora = Me.glfDados.FieldByName("cdUnidadeGestora").AsInteger

        ' Armazena o Código da Ug enquanto os parâmetros "Instituição Governamental e Seqüência de empenho por Ug = Única".
        If Me.glfTipoInstituicao = 1 AndAlso Me.glfidSequenciaEmpenhoUG = 1 Then
            vbCdUnidadeGestora = Val(glbCdUgCriacao)
        End If

        Me.glfDados.FieldByName("nrNotaReservaSaldo").AsInteger = fugObterNumeracaoAtual(enumProximaNumeracao.ReservaSaldo, glbExercicio, vbCdUnidadeGestora)

    End Sub

    ''' <summary>
    ''' Reads the cost-centre setting from the first ParametrosMovimento row;
    ''' funAtualizaSaldoCentroCusto posts only when it is 2.
    ''' </summary>
    Private Sub subCarregaParametrosCentroCusto()
        Dim vbSql As String
        vbSql = "SELECT TOP 1 idUtilizaCentroCusto FROM ParametrosMovimento"
        Dim vbRs As New RecordSetFinanceira
        vbRs.ExecSQL(vbSql, enuBancoFinanceira.enuDBMvto)
        glfidUtilizaCentroCusto = vbRs("idUtilizaCentroCusto")
        vbRs = Nothing
    End Sub

    ''' <summary>
    ''' Reads idSequenciaEmpenhoUG for the movement UG. A value of 1, together with institution type
    ''' 1, sends numbering to glbCdUgCriacao.
    ''' </summary>
    Private Sub subCarregaSequenciaEmpenho()
        ' Define a seqüência de numeração do empenho: Única por Ug, ou não.
        Dim vbSql As String
        vbSql = "SELECT * FROM UnidadeGestora WHERE cdUnidadeGestora = " & Me.glfDados.FieldByName("cdUnidadeGestora").AsInteger
        Dim vbRs As New RecordSetFinanceira
        vbRs.ExecSQL(vbSql, enuBancoFinanceira.enuDBMvto)
        Me.glfidSequenciaEmpenhoUG = vbRs("idSequenciaEmpenhoUG")
        vbRs = Nothing
    End Sub

    ''' <summary>
    ''' Loads the institution type from the configuration database and the schedule settings from
    ''' the movement database, reusing one recordset object for both queries.
    ''' </summary>
    Private Sub subCarregaParametrosInstituicao()

        Dim vbSql As String
        Dim vbRs As New RecordSetFinanceira

        ' Carrega tipo da instituicao.
        vbSql = "SELECT TOP 1 idTipoInstituicao FROM Parametros"
        vbRs.ExecSQL(vbSql, enuBancoFinanceira.enuDBConfig)
        Me.glfTipoInstituicao = vbRs("idTipoInstituicao")

        ' Carrega informações sobre cronograma orçamentário
        vbSql = "SELECT TOP 1 idCronograma, idbloqueiacronograma, idPlanoContasAudesp FROM ParametrosMovimento"
        vbRs.ExecSQL(vbSql, enuBancoFinanceira.enuDBMvto)

        Me.glfUsaCronograma = (vbRs("idCronograma") <> 1)
        Me.glfidUtilizaCronograma = vbRs("idCronograma")
        Me.glfBloqueiaCronograma = (vbRs("idbloqueiacronograma") = 2)
        Me.glfUsaAudesp = (vbRs("idPlanoContasAudesp") = 2)

        vbRs = Nothing
    End Sub

    ''' <summary>
    ''' Creates the empty schedule container with the two columns used throughout. The constructor
    ''' calls it, so Cronograma is never Nothing.
    ''' </summary>
    Private Sub subInicializaCronograma()

        Me.glfCronograma = New SULibrary.clsContainer
        glfCronograma.AddField("dtMesCronograma", enuContainerDataType.enu_Integer)
        glfCronograma.AddField("vlCronograma", enuContainerDataType.enu_Currency)

    End Sub
    ''' <summary>
    ''' Prepares state for Executa. It rebuilds the schedule from Data for idSistema 6 and derives
    ''' idTipoTela from idEstorno, where 0 gives 1 and any other value gives 2. It then assigns a
    ''' note number, loads parameters, and loads the expense and the reversal context. idTipoTela
    ''' must be set before subCarregaNrReservaNovo and the later steps that branch on it.
    ''' </summary>
    Private Function funParametrosIniciaisGravacao(ByRef parMensagemErro As String) As Boolean

        ' Inicializações de campos.
        Me.glfDados.FieldByName("idInutil").AsInteger = 0

        'Quando a reserva estiver integrada com o academus, o cronograma é carregado do container do cp
        If Me.glfDados.FieldByName("idSistema").AsInteger = 6 Then
            ' For idSistema 6, rows added through Cronograma are discarded. One row is inserted
            ' per numbered month whose dtMesCronograma is not 0; if only months 3 and 7 are
            ' filled, two rows result.
            Me.glfCronograma.DeleteAll()
            For I As Byte = 1 To 12
                If Me.glfDados.FieldByName("dtMesCronograma" & I).AsInteger <> 0 Then
                    Me.glfCronograma.Insert()
                    Me.glfCronograma.FieldByName("dtMesCronograma").AsInteger = Me.glfDados.FieldByName("dtMesCronograma" & I).AsInteger
                    Me.glfCronograma.FieldByName("vlCronograma").AsCurrency = Me.glfDados.FieldByName("VlCronograma" & I).AsCurrency
                End If
            Next
        End If


        ' Carrega o tipo da Tela de Reservas de Dotação Orçamentária.
        Me.glfDados.FieldByName("idTipoTela").AsInteger = If(Me.glfDados.FieldByName("idEstorno").AsInteger = 0, 1, 2)

        ' Carrega o número de nota para Reserva de Saldo.
        subCarregaNrReservaNovo()

        ' Carrega parâmetros da Instituição.
        subCarregaParametrosInstituicao()

        ' Carrega seqüência do empenho, Única por Ug, ou não.
        subCarregaSequenciaEmpenho()

        ' Carrega os parâmetros sobre o controle de centro de custo.
        subCarregaParametrosCentroCusto()

        ' Verifica se a despesa existe.
        If funCarregaDadosDespesa(parMensagemErro) = False Then
            funParametrosIniciaisGravacao = False
            Exit Function
        End If

        ' Preenche novos campos com dados da reserva/estorno.
        If funCarregaInfoMvtoReserva(parMensagemErro) = False Then
            funParametrosIniciaisGravacao = False
            Exit Function
        End If

        funParametrosIniciaisGravacao = True

    End Function

#End Region

#Region "Construtor"

    ''' <summary>
    ''' Creates the schedule container at construction. Data already exists from its field
    ''' initializer but has no fields until InicializaContainer runs.
    ''' </summary>
    Private Sub Class_Initialize_VB6() ' Ex Class Initialize

        subInicializaCronograma()

    End Sub


    Public Sub New()

        MyBase.New()
        Me.Class_Initialize_VB6()

    End Sub

#End Region

End Class

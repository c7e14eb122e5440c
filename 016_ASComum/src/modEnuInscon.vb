Public Module modEnuInscon

#Region "Enumeradores"
  ''' <summary>
  ''' Grid column positions start at 1, so ValorMovimento is column 18. Inserting a member moves
  ''' every later column.
  ''' </summary>
  Public Enum enuColunaReservaRecurso

    Selecionado = 1
    CronogramaDesembolso
    NumeroRequisicaoRP
    UnidadeGestora
    Despesa
    FonteRecurso
    CodigoAplicacao
    Orgao
    ComposicaoDespesa
    ValorTotal
    NumeroSolicitacao_NumeroReserva
    ValorReservadoDispensa
    ValorBaixado
    ValorTotalPedidoEmpenho
    DataMovimento
    ValorReservado
    ValorEstornado
    ValorMovimento
  End Enum

  Public Enum enumReservaRecurso_OpcaoSelecao
    Nenhum = 0
    Desmarcado = 1
    Selecionado = 2
    BloqueadoUsuarioSemPermissaoUg = 3
    BloqueadoUsuarioSemPermissaoOrgao = 4
    BloqueadoReservaSemSaldo = 5
    ' The names LC's reserve screens give these states: a row selected (by agency, by source, from
    ' a search or from SIAFE-Rio), unselected, and the three blocked ones.
    SelecionadoPorOrgao = Selecionado
    Selecao_pela_Fonte = Selecionado
    OrigemPesquisa = Selecionado
    OrigemSiafeRio = Selecionado
    SemSelecao = Desmarcado
    UsuarioSemPermissaoUG = BloqueadoUsuarioSemPermissaoUg
    SemPermissaoUnidadeGestora = BloqueadoUsuarioSemPermissaoUg
    UsuarioSemPermissaoOrgao = BloqueadoUsuarioSemPermissaoOrgao
    SemPermissaoOrgao = BloqueadoUsuarioSemPermissaoOrgao
    SemSaldo = BloqueadoReservaSemSaldo
    ValorIndisponivel = BloqueadoReservaSemSaldo
  End Enum

  ''' <summary>
  ''' Starts at 0, so an unset variable of this type reads as ReservarSaldo.
  ''' </summary>
  Public Enum enumReservaRecurso_Acao
    ReservarSaldo
    EstornarSaldo
    ' The names the reserve's document printing gives the two actions: asking for the reserve, and
    ' waiving it (the document of the release).
    Reservar = ReservarSaldo
    SolicitarReserva = ReservarSaldo
    DispensarReserva = EstornarSaldo
    ' LC's reserve objects: making the reserve, reversing it, and tying an existing CP reserve to
    ' the process (a third action, tested apart from making one).
    EfetivarReservaRecurso = ReservarSaldo
    Estornar = EstornarSaldo
    AssociarReservaRecurso = 2
  End Enum

  Public Enum enumReservaRecurso_Tipo
    ReservaRecursoProcesso
    ReservaRecursoRequisicaoContratacao
  End Enum

  ''' <summary>
  ''' Pendente is 0, which makes it the value of any unset variable.
  ''' </summary>
  Public Enum enumReservaRecurso_SituacaoAtual
    Pendente
    ReservadoComSaldo
    Estornado
    ReservadoSemSaldo
    ' LC's names: a reserve still to be made, reversed (ReservaEstornada), made with or without
    ' balance left (Realizada: made, with balance).
    Efetivar = Pendente
    Estornar = Estornado
    ReservaEstornada = Estornado
    ReservaRecursoComSaldo = ReservadoComSaldo
    Realizada = ReservadoComSaldo
    ReservaRecursoSemSaldo = ReservadoSemSaldo
  End Enum

  ''' <summary>
  ''' EstornoENovaReserva (3) equals NovaReserva Or Estorno, but 4 and 5 follow no bit pattern,
  ''' and 5 contains NovaReserva's bit. Compare whole values instead of testing bits.
  ''' </summary>
  Public Enum enuAcaoDespesaReservaManutencao
    Nenhum = 0
    NovaReserva = 1
    Estorno = 2
    EstornoENovaReserva = 3
    BloqueadaPermissaoOrgao = 4
    BloqueadaPermissaoUG = 5
    ' LC's names for the upkeep actions (a value update reverses and reserves anew).
    Nenhuma = Nenhum
    Inclusao = NovaReserva
    Cancelamento = Estorno
    AtualizacaoValor = EstornoENovaReserva
    BloqueioOrgao = BloqueadaPermissaoOrgao
    BloqueioUG = BloqueadaPermissaoUG
  End Enum

  Public Enum enuColunaDespesaConsulta

    UG = 1
    Despesa
    Fonte
    Aplicacao
    Orgao
    Composicao

  End Enum

  Public Enum enuColunaDespesaSelecao

    UG = 1
    Despesa
    Fonte
    Aplicacao
    Orgao
    Composicao
    ValorTotal

  End Enum

  ''' <summary>
  ''' Same columns as enuColunaDespesaSelecao, shifted by two for Selecionado and Acao, so UG is 3
  ''' here and 1 there.
  ''' </summary>
  Public Enum enuColunaDespesaManut
    Selecionado = 1
    Acao
    UG
    Despesa
    Fonte
    Aplicacao
    Orgao
    Composicao
    ValorTotal
    NumeroReserva
    DataReserva
    ValorReserva
  End Enum

  Public Enum enuColunaDespesaRateio
    Status = 1
    UG
    Despesa
    Fonte
    Aplicacao
    Orgao
    Composicao
    Quantidade
    ValorUnitario
    Utilizado
    Saldo
    Total
  End Enum

  Public Enum enuColunaResumoDespesa

    UG = 1
    Despesa
    Fonte
    APlicacao
    Orgao
    Composicao
    Valor

  End Enum

  Public Enum enuColunaItemManut

    Lote = 1
    Item
    Produto
    Descricao
    Unid
    TipoExecucao
    Quantidade
    ValorUnitario
    Utilizado
    Saldo
    Total
  End Enum

  ''' <summary>
  ''' Same columns as enuColunaItemManut, shifted by one for Status, so Lote is 2 here and 1
  ''' there.
  ''' </summary>
  Public Enum enuColunaItemRateio

    Status = 1
    Lote
    Item
    Produto
    Descricao
    Unid
    TipoExecucao
    Quantidade
    ValorUnitario
    Utilizado
    Saldo
    Total
  End Enum

  Public Enum enuColunaResumoReserva

    Selecionado = 1
    Acao
    Cronograma
    NumeroReserva
    ValorReserva
    DataReserva

  End Enum

  'ABA ADICAO
  Public Enum enuColItensAdicao

    Status = 1
    Lote
    Item
    Produto
    Descricao
    Undiade
    TipoExecucao
    Quantidade
    ValorUnitario
    ValorTotal

  End Enum

  Public Enum enuColItensAdicaoDespesa

    UG = 1
    Despesa
    Fonte
    Aplicacao
    Orgao
    ComposicaoDesepsa
    Quantidade
    ValorUnitario
    ValorTotal

  End Enum

#End Region

End Module

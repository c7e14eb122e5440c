''' <summary>
''' Defines the integer codes that the calculation, calendar, history and eSocial pieces exchange.
''' Every value is fixed explicitly, except in enuTipoHistorico, where most values come from
''' counting up from 1. Many members are aliases set equal to an earlier member, so one integer
''' carries several names; for example, TipoCalculo.Mensal, tpcFolha and Folha are all 9. An alias
''' adds no new value, so a comparison or Select Case sees only the number. For a shared value,
''' Enum.ToString or GetName may return any of the names that share it.
''' </summary>
Public Enum TipoCalculo

    Rescisao = 1
    RescisaoComplementar = 2
    Ferias = 3
    ''' <summary>
    ''' No member has the value 4, so a 4 cast to TipoCalculo has no name and ToString gives "4".
    ''' </summary>
    DecimoTerceiroSalarioAdiantamento = 5
    DecimoTerceiroSalarioAnual = 6
    DecimoTerceiroSalarioFinal = 7
    FolhaAdiantamento = 8
    FolhaMensal = 9
    FolhaComplementar = 10
    FolhaMensalSimulado = 11
    ' The names the calculation's pieces give these kinds.
    Folha = FolhaMensal
    FolhaRescisao = Rescisao
    ''' <summary>
    ''' FolhaRetroativa is 2 (RescisaoComplementar), while Retroativo_mes_anterior below is 10
    ''' (FolhaComplementar), so the two retroactive names are not interchangeable.
    ''' </summary>
    FolhaRetroativa = RescisaoComplementar
    ''' <summary>
    ''' FolhaAdiantamentoRescisao and AvIndividualPonto both equal 8, so no test can tell either
    ''' apart from FolhaAdiantamento.
    ''' </summary>
    FolhaAdiantamentoRescisao = FolhaAdiantamento
    AvIndividualPonto = FolhaAdiantamento
    Adiantamento13 = DecimoTerceiroSalarioAdiantamento
    DecimoTerceiro = DecimoTerceiroSalarioAnual
    Retroativo_mes_anterior = FolhaComplementar

    ' The names other pieces give these kinds (from their callers' tests and SQL).
    Mensal = FolhaMensal
    ''' <summary>
    ''' In a Select Case holding both Case FolhaMensal and a later Case tpcFolha, Mensal or
    ''' CalculoSalario, only the first one matches, because all of them are 9 and the first matching
    ''' Case wins.
    ''' </summary>
    tpcFolha = FolhaMensal
    CalculoSalario = FolhaMensal
    TDeHorasTrabalhadas = FolhaMensal
    Adiantamento = FolhaAdiantamento
    Adiantamento1aQuinzena = FolhaAdiantamento
    Complementar = FolhaComplementar
    ModalidadeComplementar = FolhaComplementar
    CalculoRescisao = Rescisao
    TDaRescisao = Rescisao
    DecimoTerceiroSalario = DecimoTerceiroSalarioAnual
    Folha_EBC = FolhaMensal
    Adiantamento_EBC = FolhaAdiantamento

End Enum

''' <summary>
''' Shares the values 1 to 9 with enumTipoCalendario, where Falta and Ausencia are both 7, so a cast
''' through Integer carries a day kind from one type to the other; 10 has no counterpart there.
''' </summary>
Public Enum TipoCalendario

    JornadaMensal = 1
    Trabalhado = 2
    RepousoPerdido = 3
    FeriasPeriodoAquisitivoAberto = 4
    FeriasPeriodoAquisitivoFechado = 5
    Afastamento = 6
    Falta = 7
    AvisoPrevio = 8
    MovimentoCedencia = 9
    DiasafastamentoParteEmpresa = 10

End Enum

''' <summary>
''' The aliases resolve only to 0, 1, 2 and 4: piPadrao is 0, Relatorio 1, None 2 and piSC 4. No
''' alias points at wpieSocial (3).
''' </summary>
Public Enum frmWaitProgressImage
    wpiProcess = 0
    wpiPrinter = 1
    wpiNone = 2
    wpieSocial = 3
    wpiFenreTec = 4
    ' The warning of the TCE tables' state change: the window's image list holds no warning
    ' picture, so it shows none.
    Alerta = wpiNone
    piPadrao = wpiProcess
    Relatorio = wpiPrinter
    piSC = wpiFenreTec
    None = wpiNone
End Enum

''' <summary>
''' tProgBarra, tProgPercentual, ProgressType1 and Principal all equal wptSingle (1), so asking for
''' a percentage gives the same value as asking for a plain bar.
''' </summary>
Public Enum frmWaitProgressType
    wptNone = 0
    wptSingle = 1
    wptWithSubProcess = 2
    tProgInfinita = wptNone
    tProgBarra = wptSingle
    tProgPercentual = wptSingle
    ProgressType1 = wptSingle
    ' 125's update screens: the update with its sub-process bar, the start's single bar.
    Normal = wptWithSubProcess
    Principal = wptSingle
End Enum

''' <summary>
''' Starts at 0, so a variable of this type that was never assigned reads as enumAvPrevioDescontado.
''' </summary>
Public Enum enumAvisoPrevio
    enumAvPrevioDescontado = 0
    enumAvPrevioIndenizado = 1
    enumAvPrevioTrabalhado = 2
    enumAvPrevioAusenteDispensado = 3
End Enum

''' <summary>
''' The values are explicit, so declaration order does not matter; Alteracao, Cargo and Funcao all
''' resolve to enuAlteracao (2).
''' </summary>
Public Enum enuAlteracaoCadastralEduSoft
    enuAlteracao = 2
    enuInclusao = 1
    enuDesligamento = 3
    Alteracao = enuAlteracao
    Cargo = enuAlteracao
    Funcao = enuAlteracao
End Enum

''' <summary>
''' No member has 0, so the default value of an unassigned variable names no member.
''' </summary>
Public Enum enumHorario
    enumHorarioHorasJornadaporDiasMes = 1
    enumHorasJornadapor30Dias_Horistas = 2
    enumHorasHorarioEscala = 3

End Enum

''' <summary>
''' Covers the same values 1 to 9 as TipoCalendario under partly different names, such as
''' FeriasPerAquisAberto for FeriasPeriodoAquisitivoAberto.
''' </summary>
Public Enum enumTipoCalendario

    JornadaMensal = 1
    Trabalhado = 2
    RepousoPerdido = 3
    FeriasPerAquisAberto = 4
    FeriasPerAquisFechado = 5
    Afastamento = 6
    Ausencia = 7
    AvisoPrevio = 8
    MovimentoCedencia = 9

End Enum

''' <summary>
''' The first period is 5 and the second is 4, the same numbers as
''' TipoCalendario.FeriasPeriodoAquisitivoFechado and FeriasPeriodoAquisitivoAberto.
''' </summary>
Public Enum enumFeriasnoArrayCalendario
    enumFeriasPrimeiroPeriodonoMesdaFolha = 5
    enumFeriasSegundoPeriodonoMesdaFolha = 4
End Enum

''' <summary>
''' enuinsert is 0, so an unset variable of this type means insert. Six aliases resolve to 0, five
''' to enuUpdate, three to enuSelect and one to enuUpdateInsert; enuValidate, enuDelete and
''' enuSomenteInsert have no aliases.
''' </summary>
Public Enum enumContainerDBServico
    enuinsert = 0
    enuUpdate = 1
    enuSelect = 2
    enuValidate = 3
    enuDelete = 4
    enuUpdateInsert = 5
    enuSomenteInsert = 6
    Inclusao = enuinsert
    DBIncluir = enuinsert
    cSrvc_Inserir = enuinsert
    ''' <summary>
    ''' A batch insert is also 0, so a value alone cannot distinguish it from a single insert.
    ''' </summary>
    EnumContainerDBServico_InsertBatch = enuinsert
    Alteracao = enuUpdate
    Update = enuUpdate
    Atualizar = enuUpdate
    contDBUpdate = enuUpdate
    Selecao = enuSelect
    csdbSelecionar = enuSelect
    contDBSelect = enuSelect
    ATUALIZA_OU_INCLUI = enuUpdateInsert
    cdbIncluir = enuinsert
    INCLUIR = enuinsert
    dbServicoUPDATE = enuUpdate
End Enum

''' <summary>
''' The default 0 is semEncargos; the option that reads from the last sheet is a separate value, 2.
''' </summary>
Public Enum enuCalculoRetroativoEncargos
    semEncargos = 0
    comEncargos = 1
    ' Under other names: "Sim" writes the item as "S.Encarg"; 2 takes the charges of the last sheet.
    Sim = semEncargos
    naoBuscar = semEncargos
    buscaEncargosDaUltimaFichaFinanceira = 2
End Enum


''' <summary>
''' Only H_Afastamento, H_LeiComp17320 and H_Converte_GeraFFH have written values; every other main
''' member takes the previous member's value plus one.
''' </summary>
Public Enum enuTipoHistorico
    H_Afastamento = 1
    ''' <summary>
    ''' The counting gives H_Cargo 2, H_Vinculo 6, H_FundoPrevidencia 17, H_FichaFinanceiraHeader 21
    ''' and H_AlteraDataAdmissao 32. Inserting or moving a member above H_LeiComp17320 renumbers
    ''' every member after it, along with the aliases that refer to them.
    ''' </summary>
    H_Cargo
    H_Salario
    H_Lotacao
    H_Ferias
    H_Vinculo
    H_FaixaTempo
    H_Beneficiario
    H_Bancario
    H_CargaHoraria
    H_Dependente
    H_Evento
    H_Sindicato
    H_TempoAnterior
    H_IndicadorFuncional
    H_Cedencia
    H_FundoPrevidencia
    H_LocalContraCheque
    H_Rescisao
    H_AgenteNocivo
    H_FichaFinanceiraHeader
    H_GrupoFuncional
    H_FichaFinanceiraSistema
    H_MovimentoContrato
    H_ViradaMensal_Copia
    H_ViradaMensal_Atualiza
    H_FichaFinanceiraHeaderSistema
    H_FichaFinanceira
    H_MovimentoContrato_ViaMovimentoFixo
    H_Calculo
    H_MovimentoContrato_ViaGPCO
    H_AlteraDataAdmissao
    ''' <summary>
    ''' Pinned to 33, one past H_AlteraDataAdmissao's counted 32. If a member is added above it,
    ''' H_AlteraDataAdmissao becomes 33 and shares this value.
    ''' </summary>
    H_LeiComp17320 = 33
    ''' <summary>
    ''' 99 sits well outside the counted range 1 to 33.
    ''' </summary>
    H_Converte_GeraFFH = 99
    ' The names the screens give these areas (the request's field 0; a number after the name is
    ' the area's value). The "propriedades" requests that carry tpRegistro, cdCargo, ... and an
    ' Origem are the financial header's.
    cargo = H_Cargo
    TipoHst_Cargo = H_Cargo
    Salario = H_Salario
    Lotacao = H_Lotacao
    TipoHst_Lotacao = H_Lotacao
    ''' <summary>
    ''' ServicoLotacaoFuncionario is H_FichaFinanceiraHeader (21), not H_Lotacao, while
    ''' eH_Historico_Funcionario is H_Lotacao (4); go by the value, not the word.
    ''' </summary>
    ServicoLotacaoFuncionario = H_FichaFinanceiraHeader
    eH_Historico_Funcionario = H_Lotacao
    Vinculo = H_Vinculo
    TipoHst_VinculoEmpregaticio = H_Vinculo
    Vinculo_Empregaticio_6 = H_Vinculo
    AgenteNocivo = H_AgenteNocivo
    TipoHst_AgenteNocivo = H_AgenteNocivo
    Bancario = H_Bancario
    Historico_Bancario = H_Bancario
    TipoHst_ContaCorrenteDePagto = H_Bancario
    FUNDO_PREVIDENCIA = H_FundoPrevidencia
    Funcionario_Fundo_Previdencia_17 = H_FundoPrevidencia
    TipoHst_FundoPrevidencia = H_FundoPrevidencia
    GrupoFuncional = H_GrupoFuncional
    MovimentoContrato = H_MovimentoContrato
    Dados_do_Conta_Corrente_21 = H_FichaFinanceiraHeader
    Contrato = H_FichaFinanceiraHeader
    H_CONTRATO = H_FichaFinanceiraHeader
    COMPLEMENTO = H_FichaFinanceiraHeader
    Contrato_Compensacao = H_FichaFinanceiraHeader
    H_ServicoClasse = H_FichaFinanceiraHeader
    PeriodoAquisitivoNecessidadeRecriar = H_FichaFinanceiraHeader
    eH_Transf_Filial_Pedido = H_FichaFinanceiraHeader
    TipoHistoricoCarreira = H_FichaFinanceiraHeader
End Enum

''' <summary>
''' Values are written out from 1 to 25 with no gaps, so adding an action means choosing 26 or
''' higher.
''' </summary>
Public Enum enuH_ServicoClasseHistorico
    Servico_Grava = 1
    Servico_Exclui = 2
    Servico_Atualiza = 3
    Servico_Gera = 4
    Servico_AtualizaCargoAtoLegal = 5
    Servico_CarregaFFOriginal = 6
    Servico_CarregaFFAlterado = 7
    Servico_Atualiza_IndicadorFuncional_Atual = 8
    Servico_Exclui_FundoPrevidencia_Alterados = 9
    Servico_Atualiza_FundoPrevidencia_PeriodoFechado = 10
    Servico_Atualiza_FFH_DadosCargo = 11
    Servico_Copia_FFH = 12
    Servico_Sincroniza_FFH_RegistroContrato = 13
    Servico_Sincroniza_RegistroContrato_FF_TransferenciaEmpresa = 14
    Servico_ImportaArquivo = 15
    Servico_Atualiza_FFH_DadosCargo_RegistroEmpregado = 16
    Servico_Atualiza_Remove_FFH_MovimentoFixo = 17
    Servico_Atualiza_FFH_MovimentoFixo = 18
    Servico_Atualiza_AgenteNocivo_FFH_Grava_Funcionario = 19
    Servico_Atualiza_FFH_Manutencao_Local = 20
    Servico_Atualiza_FFH_MovimentoContrato_GPCO = 21
    Servico_Grava_HistoricoLotacao_Transferencia = 22
    Servico_Atualiza_HistoricoLotacao_Transferencia = 23
    Servico_CopiaFFH_TipoRegistro1_FeriasAdiantamento_Calculo = 24
    Servico_DesfazHistoricoSalarial_LeiComp17320 = 25

    ' The names the screens give these actions (field 1; a number after the name is the action's
    ' value), read from the fields each request carries against the routine that takes them.
    Incluir_no_Mes = Servico_Grava
    Novo = Servico_Grava
    act_Inclusao = Servico_Grava
    eHS_Incluir = Servico_Grava
    Transferir = Servico_Grava
    Corrige_Historico_1 = Servico_Grava
    Exclui = Servico_Exclui
    ''' <summary>
    ''' Incluir_Alterar_Funcional resolves to Servico_Exclui (2), and Excluir_Historico below
    ''' resolves to Servico_Atualiza (3); the value, not the word, decides which routine applies.
    ''' </summary>
    Incluir_Alterar_Funcional = Servico_Exclui
    Exluir_vinculo_Anterior = Servico_Exclui
    Atualizar_Data_Validade = Servico_Exclui
    Insere_Historico_2 = Servico_Exclui
    Altera_Anterior_Apaga_Futuro_2 = Servico_Exclui
    Alterar = Servico_Atualiza
    Alteracao = Servico_Atualiza
    Alterar_Dados = Servico_Atualiza
    Excluir_Historico = Servico_Atualiza
    DESLIGAR_FUNCIONARIO = Servico_Atualiza
    AlteraBancarioContrato = Servico_Atualiza
    contratoInsert = Servico_Atualiza
    enuinTransferencia = Servico_Atualiza
    Inclusao_RECRIAR = Servico_Atualiza
    eHS_Criar = Servico_Atualiza
    H_contrato_dados = Servico_Atualiza
    HC_cdCargo = Servico_Atualiza
    Altera_Historico_Futuro_3 = Servico_Atualiza
    Deleta_Historico_Futuro_3 = Servico_Atualiza
    Finaliza_Historico_3 = Servico_Atualiza
    Tabela_Principal = Servico_Gera
    Atualizar_Documento_Legal = Servico_AtualizaCargoAtoLegal
    DESLIGAR_FUNDOS_DE_PREVIDENCIA = Servico_Exclui_FundoPrevidencia_Alterados
    Ultima_Operacao = Servico_Atualiza_FundoPrevidencia_PeriodoFechado
    act_InclusaoAlteracao = Servico_ImportaArquivo
End Enum

''' <summary>
''' Gives the positions 0 to 32 of a request's fields. enuH_Servico (0) and enuH_operacao (1) are
''' the fields that the area and action enumerations above describe, and the remaining fields follow
''' in this order, so inserting a position shifts every later index.
''' </summary>
Public Enum enuHeader
    enuH_Servico = 0
    enuH_operacao = 1
    enuH_tpRegistro = 2
    enuH_cdCargo = 3
    enuH_cdFuncaoCargo = 4
    enuH_nrNivelCargo = 5
    enuH_cdMotivoCargo = 6
    enuH_cdFiliall = 7
    enuH_cdLocalTrabalho = 8
    enuH_cdLocalContracheque = 9
    enuH_cdEstruturaSalarial = 10
    enuH_cdGrupoFaixaSalarial = 11
    enuH_nrSequenciaFaixa = 12
    enuH_tpPagamento = 13
    enuH_vlSalarioFaixa = 14
    enuH_vlCotacaoIndicadorFaixa = 15
    enuH_dtInicioFaixa = 16
    enuH_dtFinalFaixa = 17
    enuH_vlSalarioFixo = 18
    enuH_vlCotacaoIndicadorFixo = 19
    enuH_dtInicioFixo = 20
    enuH_dtFinalFixo = 21
    enuH_cdMotivoSalario = 22
    enuH_cdVinculoEmpregaticio = 23
    enuH_cdGrupoFuncional = 24
    enuH_nrBancoCC = 25
    enuH_nrAgenciaCC = 26
    enuH_nrContaCC = 27
    enuH_DgContaCC = 28
    enuH_tpContaCC = 29
    enuH_tpPensaoCC = 30
    enuH_cdBeneficiario = 31
    enuH_cdAgenteNocivo = 32
End Enum

''' <summary>
''' The default 0 is enuNaoProcessou, so a value that was never set reads as not processed.
''' </summary>
Public Enum enuProcessamentoComplementar
    enuNaoProcessou = 0
    enuAtivaProcessamento = 1
    enuProcessou = 2
End Enum

''' <summary>
''' Uses the same numbers 1 to 3 as enuOpcaoMargemReal, so a cast through Integer maps
''' enuDescontaTodas to enuSomenteDescontaTodas.
''' </summary>
Public Enum enuOpcaoSaldoNegativo

    enuDescontaTodas = 1
    enuDescontaPorPrioridade = 2
    enuDescontaSeTemSaldo = 3

End Enum


''' <summary>
''' There is no 0, so an unassigned variable matches none of Ativo, Inativo or Pensionista.
''' </summary>
Public Enum SituacaoFuncional

    Ativo = 1
    Inativo = 2
    Pensionista = 3

End Enum

''' <summary>
''' The values are -1 and 2; neither is the default 0.
''' </summary>
Public Enum enuVerbasporPessoa
    enucdVerbaBasePessoa = -1
    enucdVerbaPagtoPessoa = 2
End Enum

Public Enum enuTipoMedia

    enuFeriasPeriodoAberto = 1
    enuFeriasPeriodoFechado = 2
    enuDecimoTerceiro = 3
    enuAvisoPrevioIndenizado = 4
    enuSalarioMaternidade = 5
    enuLicencaPremio = 6
    enuDecimoQuarto = 7
    enuAuxilioDoenca = 8
End Enum

Public Enum enuOpcaoMargemReal

    enuSomenteDescontaTodas = 1
    enuDescontaPorPrioridade = 2
    enuDescontaSeTemSaldo = 3

End Enum
''' <summary>
''' enuOperDesligamento, enuOperDesligamentoSV and enuOperReintegracao hold identical members but
''' are separate types, so passing one where another is expected needs a cast.
''' </summary>
Public Enum enuOperDesligamento

    Original = 1
    Retificacao = 2

End Enum

Public Enum enuOperDesligamentoSV

    Original = 1
    Retificacao = 2

End Enum

Public Enum enuOperReintegracao

    Original = 1
    Retificacao = 2

End Enum

''' <summary>
''' Incluir, Inclusao and adm_Ferias all equal Original (1); the return operations take 3 to 5.
''' </summary>
Public Enum enuOperAfast

    Original = 1
    Retificacao = 2
    retorno = 3
    RetificaRetorno = 4
    ExcluirRetorno = 5

    ' A leave's first sending.
    Incluir = Original
    Inclusao = Original
    adm_Ferias = Original
End Enum

''' <summary>
''' verIndefinida is -1, so an unassigned variable (0) is neither undefined nor a named layout.
''' </summary>
Public Enum enueSocial_Versao_Layout
    verIndefinida = -1
    ver02_05_00 = 1
    v_S_01_00_00 = 2
End Enum

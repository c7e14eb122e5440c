' Module-level state shared by the calculation routines of the partial module modCALCULO: flags,
' date strings, DAO recordsets, running totals, lookup arrays and two lazily created helper
' objects. Because the module is partial, every field declared here is visible to all other parts
' of modCALCULO, so values set by one routine carry over to the next one that reads them. Two
' routines follow. One opens a text output file once per run, and only when the global
' ficha-printing flag is set and the selection option is "M". The other sums the positive monthly
' values of three configured groups of verbas into verbas 1178, 1177 and 1176.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GPDominio
Imports GARMETIX.eSocial.eSocialFila
Imports GP.Calculo


Partial Public Module modCALCULO
#Region "VERSÃO DAS VERBAS CALCULADAS"
    ''' <summary>
    ''' A Public Const is compiled into the code that reads it, so a change here takes effect only
    ''' in code that is rebuilt against this module.
    ''' </summary>
    Public Const locVersaoVerbas As Short = 11
#End Region


    ''' <summary>
    ''' Win32 GetTickCount returns the milliseconds elapsed since system start. Declared as a signed
    ''' Integer, it shows negative values once the count passes the Integer maximum, and it wraps
    ''' after roughly 49.7 days. For that reason, elapsed time should be taken as the difference of
    ''' two readings and not from a single value.
    ''' </summary>
    Public Declare Function GetTickCount Lib "kernel32" () As Integer


    ''' <summary>
    ''' Backing field for glbGPCustomizacao. It stays Nothing until the property is first read, so
    ''' code must read the property and not this field.
    ''' </summary>
    Private glbGPCustomizacaoInstancia As clsGPCustomizacao

    ''' <summary>
    ''' classe com regras com customizações de clientes do módulo de calculo
    ''' </summary>
    ''' <remarks>
    ''' tratar somente estas customizações no legado do VB, no novo código utilizar da classe waGP.Global.clsGlobalcs
    ''' </remarks>
    Private Property glbGPCustomizacao As clsGPCustomizacao
        Get
            ' Lazy creation: the first Get builds the instance and every later Get returns the
            ' same one, so customisation state persists for the life of the module.
            If glbGPCustomizacaoInstancia Is Nothing Then
                glbGPCustomizacaoInstancia = New clsGPCustomizacao
            End If
            Return glbGPCustomizacaoInstancia
        End Get
        Set(value As clsGPCustomizacao)
            ' Assigning Nothing through the setter discards the current instance, so the next Get
            ' creates a fresh clsGPCustomizacao.
            glbGPCustomizacaoInstancia = value
        End Set
    End Property

    ''' <summary>
    ''' Backing field for glbcls14Salario, used in the same lazy pattern as
    ''' glbGPCustomizacaoInstancia.
    ''' </summary>
    Private glbcls14SalarioInstancia As cls14Salario

    ''' <summary>
    ''' The first Get creates a cls14Salario and later reads reuse it. Setting the property to
    ''' Nothing makes the next read build a new one.
    ''' </summary>
    Private Property glbcls14Salario As cls14Salario
        Get
            If glbcls14SalarioInstancia Is Nothing Then
                glbcls14SalarioInstancia = New cls14Salario
            End If
            Return glbcls14SalarioInstancia
        End Get
        Set(value As cls14Salario)
            glbcls14SalarioInstancia = value
        End Set
    End Property


    Public glbGrupo3370 As Short
    Public locInProrrogaMaternidade As Short
    Public locAfastamentoProrrogaMat As Short

    Private Y As Short
    Public W As Short
    Dim locArquivoTempo As Short
    Dim ArrayTempo() As Object
    Private locnrTimerTrabalho As Object
    ''' <summary>
    ''' These date-like values are held as strings and start as empty rather than Nothing, so
    ''' comparisons with "" and concatenation work before any routine assigns them.
    ''' </summary>
    Public locdtinicioItervaloOrigem As String = ""
    Public glcSQL As String = ""
    Public glcDtCalcRescisao As String = ""
    Public glcDtInicioCalculo As String = ""
    Public glcDtFimCalculo As String = ""
    Public glcdtInicioPeriodoCol As String = ""
    Public glcDtTermoRescisao As String = ""
    Public glcdtainicio_separado As String = ""
    Public glcdtafim_separado As String = ""
    Public locTipoFicha As String = ""
    Public locInSituacaoFalta As New VB6FixedString(1)
    ''' <summary>
    ''' The recordsets are kept at module level so that a cursor opened by one routine of the module
    ''' can be read by another without being passed as a parameter.
    ''' </summary>
    Public snpIntervaloOrigem As DAORecordset
    Dim snpPeriodoAquisicao As DAORecordset
    Dim snpIntervaloFaixa As DAORecordset
    Dim snpParcela As DAORecordset
    Dim sncContribuicaoTerceiro As DAORecordset
    Dim snpIntervaloResc As DAORecordset
    Dim snpFerias As DAORecordset
    Dim snpWk As DAORecordset
    Dim snpSalarioFaixa As DAORecordset
    Dim snpIRRF As DAORecordset
    Dim snpFichaMedia As DAORecordset
    Dim snpBaseEncargos As DAORecordset
    Dim LocBaseHoraAux As Double
    Dim locConta As Double
    Dim locTotal As Double
    Dim locInicio As Object
    Dim locQtdeProcessados As Double
    Dim locQtdeProcessadosTotal As Double
    Public glbDtaInicio_AfastamentoSeparado As Object
    Public glbDtaInicio_FaltaSeparado As Object
    Dim LocSqlBaseEncargos As String = ""
    Dim locFeriasNaFolha As Short
    Dim locTpCalculoComplementar As Short
    Dim Loccdpessoa As Double
    Dim LoccdMatricula As Integer
    Dim locSqcontrato As Short
    Dim locNrSequenciaFaixa As Short
    Dim locInVerbaProcesso20 As Short
    Dim locInVerbaProcesso38 As Short
    Dim locVlrConstante1102 As Double
    Dim locLiquidoMinimo As Double
    Dim locTempoInicial As Double
    Dim locTempoAtual As Double
    Dim locContaProces As Double
    Dim locContaTempo As Double
    Dim locTpCalculo13s As Short
    Dim locSqHabilitacao13s As Short
    Dim locHabilitouFolhaMensal As Short
    Dim locTransitouDecimoFolha As Short

    Dim locTipoCalculoDecimo As Short

    Dim LocNaoCalcula As Short
    Dim locPSimulado As Short
    Dim locInDescIRRFeINSS As Short
    Dim locVlrVantagem_C As Double
    Dim locVlrVantagem_D As Double
    Dim locVlrProvento_D As Double
    Dim locVlrVerbaRescisaoComSq_0 As Double
    Dim locMesTransitaFeriasFolha As Short
    Dim locTransitouFeriasNaFolha As Short

    ''' <summary>
    ''' Pairs with locTabelaWorkCalculo, a string holding a table name; the recordset and the name
    ''' are stored side by side for other routines.
    ''' </summary>
    Public snpWorkCalculo As DAORecordset
    Public locTabelaWorkCalculo As String = ""


    Public snpWork2 As DAORecordset
    Public snpWork3 As DAORecordset
    Public snpWorkDecimo As DAORecordset
    Public snpRescisao As DAORecordset
    Dim locVlDependente As Double
    Dim locInssEmpresa As Double
    Dim locInssEmpresaSat As Double
    Dim locInssComConvenio As Double
    Dim locInssSemConvenio As Double
    Dim locVerbasSalario_OK As Short
    Dim locVerbasDeSalario As Short
    Dim locVerbaOrigem As Double
    Dim LocNrPeriodo As Short

    Dim locGlcDataCalculo As String = ""
    Dim locDtRetroativa As String = ""
    Dim locSqlSeguranca As String = ""
    Dim locInSaldoSalario As String = ""
    Dim locInSaldoSalarioAnalitico As String = ""
    Dim locInRecolheGRFC As String = ""
    Dim locTpAvisoPrevio As String = ""
    Dim locDtPagtoFolha As String = ""
    Dim locDtPagtoFerias As String = ""
    Dim locDtPagto13Slr As String = ""
    Dim locDtPagto13SlrAdto As String = ""
    Dim locDtParcela13sAdto As String = ""
    Dim locDtPagto13SlrAnual As String = ""
    Dim locDtParcela13sAnual As String = ""
    Dim locDtEncargoIRRF As String = ""
    Dim locDataPagtoFeriasFolha As String = ""
    Dim locDataFicha As String = ""
    Dim locDtCompetFichaDe As String = ""
    Dim locDtCompetFichaAte As String = ""
    Dim LocDtFimPeriodo As String = ""
    Dim locDtAtualizaFerias As String = ""
    Dim locRefVerbaChamaFormula As String = ""
    Dim locProporcionaliza As Short
    Dim locNrDiasBaseVlrDia As Double
    Dim locNrDiasFeriasDireitoReal As Double
    Dim locNrDiasAbonoDireitoReal As Double
    Dim locPercentDiasDireitoReal As Double
    Dim locPercentDiasDireito As Double


    Dim locNrDiasAusencia As Short
    Dim LocNrDiasAfastamento As Short
    Dim locNrDiasPeriodo As Short
    Dim locNrMesesAdquiridos As Short
    Dim locNrDiasAdquiridos As Double
    Dim locNrDiasTrabContrSindical As Short
    Dim locNrDiasAfastContrSindical As Short
    Dim locIndex As Short
    Dim loccdVerbaDestino51 As Short
    Dim locCargo As Short
    Dim locTotalFunc As Double
    Dim locTpCalendario As Short
    Dim locCdFaltaAfast As Short
    Dim locFerias2Mes2p As Short
    Dim locFerias2Mes1p As Short
    Dim locTemCedencia As Short
    Dim locInCedido As Short

    Dim locInPagamento As Short
    Dim locFilialPgto As Short

    Dim locVerbaDestino As Short
    Dim locVerbaDestino3 As Short
    Dim locVerbaTransita As Short
    Dim locDeducaoIRRF65Anos As Double
    Dim locHrsProporcional As Double
    Dim locHrsProporcional_Inicio As Double

    ''' <summary>
    ''' Holds VerbaFicha values in a separate array, apart from the modComum arrays that
    ''' AcumulaVerbasTotalFundoPrevidencia reads and writes.
    ''' </summary>
    Dim ArrayVerbaFicha_Inicio() As VerbaFicha

    Dim locVlIndicadorCompl As Double
    Dim locLiquidoComplementar As Double
    Dim locinPagaCompJuntoFolha As Short
    Dim locInssRetroativo As Double
    Dim locInssComplementar As Double

    Dim locBInssFolRetroativo As Double
    Dim locBInss13sRetroativo As Double
    Dim locBInssFe1Retroativo As Double
    Dim locBInssFe2Retroativo As Double
    Dim locBFgtsFolRetroativo As Double
    Dim locBFgts13sRetroativo As Double

    Dim locAnosIdade As Short

    Dim locDiasMaternidade As Short
    Dim locDiasMaternidadeFP As Short
    Dim locCdAfastamentoMaternidade As Short
    Dim locCdAfastamentoMatFundoPrev As Short
    Dim locEstrutura_Formula_FS As Short

    Dim LocVerbasTipoProcesso() As String
    Dim LocSqHabilitacaoFicha As Short
    Dim LocInMultiContrato As Short
    Dim LocInMultiContrato_com_CI As Short
    Dim LocMaiorPercentualINSS As Double
    Dim LocMaiorPercentualIR As Double

    Dim glc3019comMedia As Short


    Dim glc3132comMedia As Short

    Dim glcValorMedia As Double
    Public glcValorAux As Double
    Dim glcValorAux1 As Double
    Dim glcValorAux2 As Double
    Dim glcUltimoValorMedia As Double
    Dim glcValorAuxP As Double
    Dim glcValorAuxPC As Double
    Dim glcValorAuxPD As Double
    Dim glcValorAuxD As Double
    Dim glcValorAuxDC As Double
    Dim glcValorAuxDD As Double
    Dim glcValorAuxDSR As Double
    Dim glcValorAux2P As Double
    Dim glcValorAux2PC As Double
    Dim glcValorAux2PD As Double
    Dim glcValorAux2D As Double
    Dim glcValorAux2DC As Double
    Dim glcValorAux2DD As Double
    Dim glcValorAux3P As Double
    Dim glcValorAux3PC As Double
    Dim glcValorAux3PD As Double
    Dim glcValorAux3D As Double
    Dim glcValorAux3DC As Double
    Dim glcValorAux3DD As Double
    Dim glcValorAux4P As Double
    Dim glcValorAux4PC As Double
    Dim glcValorAux4PD As Double
    Dim glcValorAux4D As Double
    Dim glcValorAux4DC As Double
    Dim glcValorAux4DD As Double
    Dim locValorAux5P As String = ""
    Dim locValorAux5PC As String = ""
    Dim locValorAux5PD As String = ""
    Dim locvlBaseValorHora As Double
    Dim glcValorPiso As Double
    Dim glcValorTeto As Double
    Dim glcValorIntervalo As Double
    Dim glcPercentual As Double
    Dim glcValor As Double
    Dim glcOperador As String = ""
    Dim GlcDataInicio As String = ""
    Dim GlcDataFim As String = ""

    Dim glcForm_IgnoraOperacaoFormula As Short
    Dim glcForm_IgnoraOperacaoParcela As Short

    Dim glcForm_cdConteudoAtual As Short
    Dim glcForm_inMesReferAtual As Short
    Dim glcForm_ValorBase As Double
    Dim glcForm_ValorEtapaAnt As Double
    Dim glcForm_ValorComplemento As Double

    Dim glcForm_Substituido As String = ""
    Dim glcForm_SubstituidoProximo As String = ""
    Dim glcForm_tpOperacaoAtual As String = ""

    Dim glcForm_tpLancamentoAtual As String = ""
    Dim glcForm_tpOperacaoProximo As String = ""

    Dim locDtTabelaIR As String = ""

    Public LocTabelaWorkVerbaPessoa As String = ""
    Dim locSeqPeriodosFerias As String = ""
    Dim locVerbasEncargos As String = ""
    Dim locTabelaWorkFeriasInterrompidas As String = ""

    Dim locinPagarFeriasComoAdto As Short

    Dim LoccdVerbaBaseFerias As Short

    Dim locValorC As Double
    Dim locValorD As Double
    Dim locValor As Double

    Dim locinGravouVerbaPessoa As Short
    Dim locinIncidenciaPessoa As Short

    Dim locVlFinalIntervalo As Double

    Dim locdtVerbasPagtoPPR As String = ""

    Dim locinPgtoDifFerias As String = ""
    Dim locDataRescisaoCompl As String = ""
    Dim locDtPagtoFeriasAposInicio As String = ""
    Dim locFeriasComRescisao As Short
    Dim locFerias2p As Boolean
    Dim GlfArquivoFicha As String = ""
    Public GlcDataCalculoPagamentoIndevidoMovimento As String = ""
    Dim locCalculoFolhaparaFerias As Short
    Dim locDiasUteisEscala As Short
    Dim locUtilizarRateioGPS As Boolean
    Dim locTemAfastMaternidadeMes As Boolean
    Dim locVlLimite As Double
    Dim locinAjusteVerbasCalendFaltas As Short

    ''' <summary>
    ''' A two-dimensional table of verba codes. AcumulaVerbasTotalFundoPrevidencia reads first
    ''' indexes 1 to 3 as three groups, and columns from 1 up to the upper bound of dimension 2 as
    ''' the members of each group; column 0 is never read there.
    ''' </summary>
    Dim locVerbasFundoPrev(,) As Short
    Dim glcForm_CasaDecimaisFormula As Short

    Public GlfAliquotaIRRFPensaoFolha As Double
    Public GlfAliquotaIRRFPensaoFerias As Double
    Public GlfAliquotaIRRFPensaoDecimo As Double
    Dim GlfDataVencimentoFeriasDobro As String = ""
    Dim locdtFimConcessao As String = ""
    Public glfdtFechamentoColetivo As String = ""

    ''' <summary>
    ''' Auto-implemented properties, so their state lives on the module like the fields around them
    ''' and survives between calls.
    ''' </summary>
    Public Property JanelaProgresso As clsJanelaProgresso
    Public Property ExibiuJanelaProgresso As Boolean

    Public GlbAcertoVerba As Short

    Dim locArrayVerbasRetDesprezar() As String
    Public snpHistoricoMedia As DAORecordset

    Dim locDataBaseSegurancaODBC As DAODatabase
    Dim locTpCalculoRescisaoCompl As Short
    Dim locinReprocessoEncargos As Short
    Dim locDiasUteisTrabEscala As Short
    Dim locDiasUteisRepouEscala As Short
    Dim loccdTipoPlano As Short
    Dim locDiasUteisTrabEscalaFer As Short
    Dim locDiasUteisRepouEscalaFer As Short
    Dim locArrayVerbasFeriasFaltaAfast_FolhaComplementar() As Short
    Dim locValorHora_1017_FolhaCompl As Double
    Dim locinNaoTransitaRescFolha As Short
    Dim locMatriculasExcluiFolha() As typMatricula
    Dim locMaiorSeq1160ou1110 As Short
    Dim locHouveAfastSemInstalacaoVerba As Short

    'Critica funcionário sem desligamento e sem Rescisao
    Public locCancelaCalculo As Boolean

    Public glcAbortaCalculo As Short
    Public glcIgnoraCalculo As Short 'Cancelar o processo de rescisão.
    Public glcIgnoraRescisao As Short 'Cancelar apenas o calculo da rescisão.
    Public glcHouveFuncionarioSemCalculo As Short 'Funcionário sem calculo nesse mês.
    Public glcSqHabilitacao As Short
    Public glcSqRetroativa As Short
    Public GlcOpcaoCalculo As Short

    Public glcTotalDiasAbonoCalc As Double  ''' TOTAL DE ABONOS REFERENTE A TODAS AS FÉRIAS E MESES CALCULADA
    Public glcTotalDiasFeriasCalc As Double ''' TOTAL DE DIAS FÉRIAS REFERENTE A TODAS AS FÉRIAS E MESES CALCULADA
    Public glcTotalDiasAbonoProg As Double  ''' TOTAL DE ABONOS REFERENTE A TODOS OS PERIODOS DE FERIAS PROGRAMADOS (12 meses)
    Public glcTotalDiasFeriasProg As Double ''' TOTAL DE DIAS FÉRIAS REFERENTE A TODOS OS PERIODOS DE FERIAS PROGRAMADOS (12 meses)
    Public glcTotalDiasFeriasSemRemun As Double

    Public glcCotacaoFinal As Double
    Public locNrAvosAbonados As Short
    Public locNrAvosGanhos As Short
    ''' <summary>
    ''' Kept as Short like the other flags in this module, so callers set and test it with numeric
    ''' values and not True/False.
    ''' </summary>
    Public glcVerbaComQM0000 As Short   'Verifica se a verba sera calculada 0x0000
    Public glcHrsAfastRemunerado As Double

    Public glcIgnoraVlTemporario As Short
    Public glcVerbaBase_Encargo13Slr As Double
    Public glcVerbaBase_EncargoEmp13Slr As Double
    Public glcVerbaDesc_Encargo13Slr As Double
    Public glcVerbaDesc_EncargoEmp13Slr As Double

    Public glcDiasCalend As Short   '' Quantidade de Dias do Mês / dias úteis

    Public glbSuspendeSeparadoAcumulado As Short

    Public locDtCompetVerbaMedia As Object 'Competencia da ficha a ser afetada pelo valor da média
    Public locValorSlrHoraAnt As Double
    Public locValorSlrHoraMes As Double
    Public locValorSlrMesAnt As Double 'MESMO PRINCIPIO DA ATUALIZAÇÃO DE SALARIO IRREGULAR DE RESCISAO
    Public locValorVerbaSalario As Double
    Public locValorBaseSalario As Double
    Public locHorasVerbaSalario As Double
    Public locValorAtual As Double
    Public locValorAtualMedia As Double
    Public locQtIntegralMedia As Double
    Public locQtMensalMedia As Double
    Public locQtHorasMensal As Double
    Public locqtHorasIntegral As Double
    Public loccodafastamento As Short

    Public glcInPerdeRepousoAnt As Short
    Public glcInPerdeFeriadoAnt As Short
    Public locHrsMvtoVerba2100 As Double
    Public locInMovtoHrsJornada_I As Short
    Public locInFaltaEmDias As Short
    Public GlcinCalculoTotal As Short
    Public glcDiasCorridosFerias As Short
    Public glcDiasCorridosFalta As Short
    Public GlcTipoCalculoChamado As Short
    Dim locFeriasComRescisaoAntFinal As Short

    Dim locFL_PAGTO_MOVIMENTACAO_V3 As Short

    Public sncInstalacaoRefazFerias As DAORecordset
    Dim locSqlFerias As String = ""
    Dim locInTipoConcessao As String = ""
    Dim locdtInicioConcessao As String = ""
    Dim locdtFeriasComRescisao As String = ""
    Dim locdtIncioPagtoFerias As String = ""
    Dim locdtInicioSuspensao As String = ""
    Public glcNrDiasSuspensaoFerias As Integer
    Dim LocDtFimSuspensao As String = ""
    Dim LocSalvaData As String = ""
    Dim locinPgtoSalarioMesFerias As String = ""
    Dim locInPagtoFolha As String = ""
    Dim locInPagtoFolha13sAdto As String = ""
    Dim locInPagtoFolha13sAnual As String = ""
    Dim locInPagtoFolha13sFinal As String = ""
    Public TemFerias2Per As Integer
    Dim locInParcela13s As String = ""
    Dim LocTipoPeriodo As New VB6FixedString(1)
    Dim locDtPgtoFilial As String = ""
    Dim locRescInPagtoJuntoFolha As String = ""
    ''' <summary>
    ''' In VB.NET the bound is the upper index, so this array has three elements, indexes 0 to 2.
    ''' </summary>
    Dim locDiasFerias_2Mes(2) As Short

    Public LocNomeTabelaValida As String = ""
    Dim LocnmTabelaMultiContrato As String = ""
    Dim locUtilizaTabelasRetroativas As Boolean

    'Rotina que indica quais são as verbas que não se deseja que entre em calculo de avos.
    Dim ArrayVerbasII_IF As String = ""

    Dim LocVerbasHabilitadasFolCompl As String = ""

    ' STWA8043_03 - 29/04/2019 INICIO
    Dim GlfinInterrupcaoFeriascomRetornoAutomatico As Short
    Dim GlfinFeriasInterrompidasAntesInicio As Short
    Dim GlfinPagaSomenteMediaProporcionalnaFolha2Mes As Short
    ' STWA8043_03 - 29/04/2019 FIM

    Public GlfID_DIAMESANO As Integer

    Public GLFsqHabilitacaoFerias As Short
    Public GlfProcessaFeriasVencidasResc As Short

    Dim GlfDataCalculoAux As String = ""

    Dim glfParametros As Object

    Public glfRestituicaoPagtoIndevido As SULibrary.clsContainer

    Private GlfMultiContratoRescindico As Short ' STWA8043_03

    Public GlfMediaBase As SULibrary.clsContainer  'STWA8067_04
    Public GlfVerbasMediaBase As SULibrary.clsContainer

    Dim GlfinRecolheuINSSEmpresa13 As Short

    Private GlfRecalculoSaldoNegativo As Boolean
    Private glcCalculadorINSS As CalculadorINSS

    Public locArrayVerbasIntervaloAfastamento() As Integer
    Public valorVerba1367_BuscaEncargosFolhaAnteriorOutrosContratosParaComplementar As Double

    ' STWA8067_06
    Public GlfRecalculoparaMedias As Boolean
    Public GlfNaoGerouMedias As Boolean

    Dim loccdVerbaAtingiuAliquotaTetoInss As Short
    Dim locContainerVerbasAnaliticas As SULibrary.clsContainer

    Dim locinFeriasAnaliticas As Short

    Dim GlfAliquotaINSSTetoFolhaCompl As Double
    Dim GlfINSSTetoFolhaMensal As Short

    Dim GlfAliquotaINSSTeto As Double


    Public MatrizCalendario(,) As typCalendario
    Public MatrizCalendarioFaltas(,) As typCalendarioFaltas
    Public MatrizCalendarioFaltasVTrans(,) As typCalendarioFaltas

    Public arrayDataTipoMedia() As typDataMedia

    Public MatrizMediaValorAtual() As typMediaValorAtual

    Public MatrizExtratoMediaAtual() As typExtratoMediaAtual

    Private locFichaFinanceira() As typFichaFinanceira_Private

    Private ArrayMotivoAfastamento() As typQualquer

    Public glbTabelaInstalacaoFPAS() As typTabelaInstalacaoFPAS

    Dim LocInRecalculoRateioGPS As Boolean

    Public ArrayTabelaFaltaSEP() As typTabelaFaltaAfastSEP
    Public ArrayTabelaAfastamentoSEP() As typTabelaFaltaAfastSEP
    Dim GlfContainerCAGEDAposentadoria As SULibrary.clsContainer

    Public glbFerias() As typFerias

    Private locVerbasOperadoraPlanoSaude() As typOperadoraPlanoSaude


    Dim GlcArrayColetaResc() As typColetaRescindidos

    Private locVerbasPlanoSaude() As typEmFichaFinanceira1

    Private locIndexMovtoCedencia As Short
    Private locinMovtoCedenciaAberto As Short


    Public glcCalculoRetroativoEncargos As enuCalculoRetroativoEncargos
    Public glcCalculoRetroativoSemFichaMes As Boolean

    Public locProcessouDifer As enuProcessamentoComplementar


    Dim GlfTiposMedia As enuTipoMedia

    Dim locWorkVerbasFichaCompl() As VerbaFicha

    Private GlfParametrosCalculoPecuniaLicencaPremio As SULibrary.clsContainer

    Dim glfTemVerbaDestino2200_MovtoFixo As Boolean

    ''' <summary>
    ''' Declared with upper bound 0, so it starts with exactly one element at index 0; growing it
    ''' requires ReDim.
    ''' </summary>
    Dim arrayMesmaVerbaNaCompetencia(0) As VerbaCompetencia

    ' Periodos de ferias
    Public PeriodoFeriasAberto As String = "A"
    Public PeriodoFeriasFechado As String = "F"

    Dim locAcumulaVI3123Verba As Double = 0

    ' STWA8067 INI verbas de media
    Public locVerbasparaMedia As String = ""
    Dim GlfMatriculasFolhaComplsemFicha() As typEmissaoRescisao
    ' STWA8067 FIM

    Dim ContribuiRGPS As Boolean

    ''' <summary>
    ''' Private members of a module are visible across every part of this partial module, so these
    ''' single-letter codes can be compared anywhere in modCALCULO but not outside it.
    ''' </summary>
    Private Const ConstHabilitadoMovtoSistema As String = "S"
    Private Const ConstHabilitadoMovtoFixo As String = "F"
    Private Const ConstHabilitadoMovtoVariavelNormal As String = "B"
    Private Const ConstHabilitadoMovtoVariavelInformado As String = "I"
    Private Const ConstHabilitadoMovtoCalendario As String = "C"
    Private Const ConstHabilitadoMovtoVerbaFeriasDiferencaFolhaComplementar As String = "T"

#Region "Constantes para uso com o campo de encargos"

    ''' <summary>
    ''' Starts as an empty string and stays empty until a routine assigns it.
    ''' </summary>
    Public glc_inTipoPeriodo_Ferias As String = "" 'STWSM-242

#End Region



    ''' <summary>
    ''' Opens CalculoFicha.txt in the company directory and keeps its file number in GlfArquivoFicha
    ''' for other routines that write to it during the calculation.
    ''' </summary>
    Public Sub AbreArquivoImprimeFichaFinanceiraDuranteCalculo(dadosSelecaoFuncionario As Seleciona)
        ' Not (x <> "M") is the same as x = "M", so the file opens only for filtering option "M".
        ' An empty GlfArquivoFicha is the "not yet opened" marker. For example, the first call
        ' with the flag on and option "M" opens the file, and every later call skips the block
        ' because the field now holds a number.
        If modComum.glbImprimeFichaFinanceira AndAlso Not (dadosSelecaoFuncionario.inOpcaoFiltragem <> "M") AndAlso GlfArquivoFicha = "" Then
            ' The file number is stored as a string, so every use of it as a handle needs CInt, as
            ' the FileOpen6 call below does.
            GlfArquivoFicha = CStr(VB6FileMethods.FreeFile6(0))
            ' OpenMode.Output creates the file or truncates an existing one, so each run that
            ' reaches this line starts with an empty CalculoFicha.txt.
            VB6FileMethods.FileOpen6(CInt(GlfArquivoFicha), modComum.RetornaDiretorioEmpresa() & "\CalculoFicha.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        End If
    End Sub

    ''' <summary>
    ''' Recomputes three totals from the verbas listed in locVerbasFundoPrev and writes them into
    ''' fixed verbas in modComum.arrayVerbaFicha. It reads and writes only shared module state, so
    ''' the arrays must be filled before the call.
    ''' </summary>
    Public Sub AcumulaVerbasTotalFundoPrevidencia()
        ' With an upper bound of 3 there are indexes 0 to 3. Index 0 is unused so that totals(n)
        ' lines up with group n of locVerbasFundoPrev.
        Dim totais(3) As Double
        ' The count of columns comes from the upper bound of dimension 2. Every group is assumed
        ' to have that many entries, since all three rows are read at each column.
        Dim qtdeVerbas As Short = CShort(VB6ArrayMethods.UBound6(locVerbasFundoPrev, 2))

        ' The loop counter is the shared field modComum.x, not a local. After the loop it holds
        ' qtdeVerbas + 1, or stays 1 if qtdeVerbas is 0. Any caller that was using modComum.x sees
        ' it changed.
        For modComum.x = 1 To qtdeVerbas
            ' Two-step lookup: the verba code stored in locVerbasFundoPrev indexes
            ' arrayVerbaApontador, whose Apontador field gives the position of that verba in
            ' arrayVerbaFicha. Only values above zero are added. For example, group 1 entries of
            ' 150.00, -20.00 and 0 give totals(1) = 150.00.
            If modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(locVerbasFundoPrev(1, modComum.x)).Apontador).vlMensal > 0 Then
                totais(1) += modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(locVerbasFundoPrev(1, modComum.x)).Apontador).vlMensal
            End If
            ' Same two-step lookup and positive-only rule, applied to the group in row 2, which
            ' feeds totals(2).
            If modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(locVerbasFundoPrev(2, modComum.x)).Apontador).vlMensal > 0 Then
                totais(2) += modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(locVerbasFundoPrev(2, modComum.x)).Apontador).vlMensal
            End If
            ' Same rule for row 3, feeding totals(3). Negative entries are skipped rather than
            ' netted, so a group can never produce a negative total.
            If modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(locVerbasFundoPrev(3, modComum.x)).Apontador).vlMensal > 0 Then
                totais(3) += modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(locVerbasFundoPrev(3, modComum.x)).Apontador).vlMensal
            End If
        Next

        ' The totals replace, not add to, the current values. Group 1 goes to verba 1178, group 2
        ' to 1177 and group 3 to 1176, and a group with no positive entries sets its target to 0.
        ' Calling the routine twice gives the same result, unless one of these three verbas is
        ' itself listed in a group.
        modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(1178).Apontador).vlMensal = totais(1)
        modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(1177).Apontador).vlMensal = totais(2)
        modComum.arrayVerbaFicha(modComum.arrayVerbaApontador(1176).Apontador).vlMensal = totais(3)
    End Sub


End Module

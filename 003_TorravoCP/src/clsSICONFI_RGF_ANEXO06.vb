' Gathers figures for a fiscal-report annex and hands them on in two forms. BuscaDadosAnexo03RGF
' runs the clsSICONFI_RGF_ANEXO01 report over the month range in glfDtMesInicial and
' glfDtMesFinal, copies its RCL and personnel-expense totals into module fields, then works out
' per-semester or per-quadrimestre RCL values. funMontaContainerIA builds the three Anexo06
' containers and sets two control flags before calling the class's GerarRelatorio. It then copies
' every row that has an idRegistro into a single container and returns that as an ADODB recordset.
' The state the methods share lives in module fields, so the months and glfUGRPPS must be set
' before BuscaDadosAnexo03RGF runs.
Imports VBLibrary
Imports SULibrary
Imports System.Runtime.InteropServices

<ProgId("CPRel.clsSICONFI_RGF_ANEXO06")> <VB6Annotation(GlobalClass:=True)> <VB6Object("CPRel.clsSICONFI_RGF_ANEXO06")> _
Partial Public Class clsSICONFI_RGF_ANEXO06

    ''' <summary>
    ''' Used only by InitDatabase, which passes it the INI path when opening the database.
    ''' </summary>
    Private objIAGlobals As New clsIAGlobals

    ''' <summary>
    ''' Recreated on every BuscaDadosAnexo03RGF call; its Obter... getters are read only after its
    ''' GerarRelatorio has filled them.
    ''' </summary>
    Private locAnexo1_RGF As clsSICONFI_RGF_ANEXO01

    Dim snpRelatorio As DAORecordset
    Dim locParentesesAberto As String = "", locParentesesFechado As String = ""
    ''' <summary>
    ''' glfDtMesInicial and glfDtMesFinal decide which period branch BuscaDadosAnexo03RGF takes;
    ''' glfUGRPPS is the RPPS unit list handed to subCalculaRCL_RGFAnexo06.
    ''' </summary>
    Dim glfUGRPPS As String = "", glfUG As Short, glfDtMesFinal As Short, glfDtMesInicial As Short
    Dim glfGeracaoRelatorio As Boolean
    Dim glfQuadroXLS As Short, glfCdRelatorio As Short
    Dim glfMilhares As Boolean, glfLocMilhares As Short, glfCdUGCamara As Short, glfIDEncerramento As Short
    Dim glfInstituicao As Short, glfContadorLinha As Short
    Dim glfdsMesExtenso As String = ""
    ''' <summary>
    ''' Both variables are Short, because in VB.NET the As clause covers every name in the list;
    ''' glfOpcaoListar is turned into three Boolean flags for the Anexo 01 report.
    ''' </summary>
    Dim glfOpcaoModoGeracao, glfOpcaoListar As Short
    Dim locValor As Short, locMascara As String = "", locnrSerie As New VB6FixedString(11)
    Dim locVlReceitaAtu As Decimal, locVlReceitaAnt As Decimal, locVlReceitaAno As Decimal
    Dim locVlCalculo1 As Decimal, locPercentual As Decimal, locIndiceLegalEx As Decimal
    Dim locIndiceLegalLeg As Decimal, locPercen As Decimal
    Dim locContador, locUGCamara As Short
    Dim locValorRCL As Decimal
    Dim locValorRCLAjustada As Decimal
    Dim locValorRCLAjustadaLimiteEndividamento As Decimal
    Dim locValorRCLAjustadaDespesaComPessoal As Decimal
    Dim locValorTransfObrigEmendasIndividuais As Decimal
    Dim locValorTransfObrigEmendasBancada As Decimal
    Dim locValorRCLDespesaComPessoalValorDTP As Decimal
    Dim locValorDespesaComPessoalPercentualDTP As Decimal
    Dim locValorDespesaComPessoalValorLimiteMaximo As Decimal
    Dim locValorDespesaComPessoalPercentualLimiteMaximo As Decimal
    Dim locValorDespesaComPessoalValorLimitePrudencial As Decimal
    Dim locValorRCLDespesaComPessoalPercentualLimitePrudencial As Decimal
    Dim locValorRCLDespesaComPessoalValorLimiteAlerta As Decimal
    Dim locValorDespesaComPessoalPercentualLimiteAlerta As Decimal
    ''' <summary>
    ''' Per-period results, indexed 1 to 3 by semester or quadrimestre; each locValorRCLQn is
    ''' rebuilt from its Atual and Ant pair and an index read from the database.
    ''' </summary>
    Dim locValorSenadoFederalQ1, locValorSenadoFederalQ2, locValorSenadoFederalQ3 As Decimal
    Dim locValorRCLQ1, locValorRCLQ2, locValorRCLQ3 As Decimal
    Dim locValorRCLAntQ1, locValorRCLAntQ2, locValorRCLAntQ3 As Decimal
    Dim locValorRCLAtualQ1, locValorRCLAtualQ2, locValorRCLAtualQ3 As Decimal
    Dim glfDsComentario1 As String = "", glfDsComentario2 As String = "", glfDsComentario3 As String = ""
    Dim glfNrSaltoLinhas As Short, glfIdImprimeRodape As String = ""
    Private glfReceitasCorrentes As clsContainer
    Private glfResumoLimites As clsContainer
    Private glfRestoAPagar As clsContainer
    Private glfDivergenciasRCL As clsContainer
    Private glfValorRCL As Decimal ' Armazena o valor da RCL para entidade e exercício

    Dim locLinhaXLS As Integer, locMascaraXLS As Short

    ''' <summary>
    ''' Filled by the Anexo 01 report when BuscaDadosAnexo03RGF passes them in;
    ''' subMontaContainerAnexo01_RGF creates them fresh before each run.
    ''' </summary>
    Private clsDespesaAnexo01 As clsContainer
    Private clsApuracaoAnexo01 As clsContainer
    Private clsAnaliticoAnexo01 As clsContainer


    ''' <summary>
    ''' The instance created here is replaced in subMontaContainerAnexo01_RGF, so only the rebuilt
    ''' one reaches the Anexo 01 report.
    ''' </summary>
    Private cTotalMeses As clsContainer = New clsContainer
    Private cValores As clsContainer
    Private cRelatorio As clsContainer

    ''' <summary>
    ''' Created at declaration; subMontaContainer_RREO_Anexo03 only appends fields to these
    ''' instances, unlike the other builders, which make new containers.
    ''' </summary>
    Private clsRREOAnexo03_Receitas As clsContainer = New clsContainer
    Private clsRREOAnexo03_Deducoes As clsContainer = New clsContainer
    Private clsContainerIA As clsContainer

    'Rel. Transparência
    Private clsReceitaCorrenteAnexo06 As clsContainer
    ''' <summary>
    ''' Filled by GerarRelatorio when funMontaContainerIA runs, then read back row by row to feed
    ''' clsContainerIA.
    ''' </summary>
    Private clsResumoLimitesAnexo06 As clsContainer
    Private clsRestoPagarAnexo06 As clsContainer
    Private clsDivergenciasRCL As clsContainer
    Private clsDivergenciasRCL_Descricao As clsContainer
    ''' <summary>
    ''' Both flags are set to True in funMontaContainerIA before GerarRelatorio runs; nothing shown
    ''' here sets them back to False.
    ''' </summary>
    Private glfValoresRCLPadrao As Boolean = False
    Private glfEhSistemaIARO As Boolean = False

    ''' <summary>
    ''' Makes new containers on each call, so rows left from an earlier report are dropped. cValores
    ''' and cRelatorio are created with no fields and left for the Anexo 01 report to use as it
    ''' needs.
    ''' </summary>
    Public Sub subMontaContainerAnexo01_RGF()

        clsDespesaAnexo01 = New SULibrary.clsContainer
        clsDespesaAnexo01.AddField("dsLinha", enuContainerDataType.constDataType_String)
        clsDespesaAnexo01.AddField("nrLinha", enuContainerDataType.constDataType_Integer)
        clsDespesaAnexo01.AddField("vlDespesaLiquidada", enuContainerDataType.constDataType_Currency)
        clsDespesaAnexo01.AddField("vlDespesaInscrita", enuContainerDataType.constDataType_Currency)
        clsDespesaAnexo01.AddField("idRegistro", enuContainerDataType.constDataType_String)

        clsApuracaoAnexo01 = New SULibrary.clsContainer
        clsApuracaoAnexo01.AddField("dsLinha", enuContainerDataType.constDataType_String)
        clsApuracaoAnexo01.AddField("nrLinha", enuContainerDataType.constDataType_Integer)
        clsApuracaoAnexo01.AddField("vlValor", enuContainerDataType.constDataType_Currency)
        clsApuracaoAnexo01.AddField("vlSobreRCL", enuContainerDataType.constDataType_Currency)
        clsApuracaoAnexo01.AddField("idRegistro", enuContainerDataType.constDataType_String)

        clsAnaliticoAnexo01 = New SULibrary.clsContainer
        clsAnaliticoAnexo01.AddField("dsLinha", enuContainerDataType.constDataType_String)
        clsAnaliticoAnexo01.AddField("nrLinha", enuContainerDataType.constDataType_Integer)
        ' The monthly liquidated-expense columns run from MR11 down to MR, with the liquidated
        ' total and the unprocessed RAP column placed between MR6 and MR5.
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR11", enuContainerDataType.constDataType_Currency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR10", enuContainerDataType.constDataType_Currency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR9", enuContainerDataType.constDataType_Currency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR8", enuContainerDataType.constDataType_Currency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR7", enuContainerDataType.constDataType_Currency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR6", enuContainerDataType.constDataType_Currency)
        clsAnaliticoAnexo01.AddField("dcpDespLiquidadas", enuContainerDataType.constDataType_Currency)
        clsAnaliticoAnexo01.AddField("dcpDespInscRAPNProcessadas", enuContainerDataType.constDataType_Currency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR5", enuContainerDataType.constDataType_Currency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR4", enuContainerDataType.constDataType_Currency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR3", enuContainerDataType.constDataType_Currency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR2", enuContainerDataType.constDataType_Currency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR1", enuContainerDataType.constDataType_Currency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR", enuContainerDataType.constDataType_Currency)
        clsAnaliticoAnexo01.AddField("idRegistro", enuContainerDataType.constDataType_String)

        ' cTotalMeses holds one row per year and month, with both plain currency totals and
        ' formula columns.
        cTotalMeses = New SULibrary.clsContainer
        cValores = New SULibrary.clsContainer
        cRelatorio = New SULibrary.clsContainer
        cTotalMeses.AddField("nrAno", enuContainerDataType.constDataType_Integer)
        cTotalMeses.AddField("nrMes", enuContainerDataType.constDataType_Integer)
        cTotalMeses.AddField("vlLiquidacao", enuContainerDataType.constDataType_Currency)
        cTotalMeses.AddField("TotalLiquido", enuContainerDataType.constDataType_Currency)
        cTotalMeses.AddField("TotalLiquidoFormula", enuContainerDataType.constDataType_Formula)
        cTotalMeses.AddField("vlLiquidacaoFormula", enuContainerDataType.constDataType_Formula)

    End Sub

    ''' <summary>
    ''' Adds the revenue and deduction layouts: a key, a line number, the thirteen MR columns, a
    ''' twelve-month total and the updated forecast.
    ''' </summary>
    Private Sub subMontaContainer_RREO_Anexo03()


        clsRREOAnexo03_Receitas.AddField("chave", enuContainerDataType.constDataType_String)
        clsRREOAnexo03_Receitas.AddField("nrLinha", enuContainerDataType.constDataType_Integer)
        clsRREOAnexo03_Receitas.AddField("MR11", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Receitas.AddField("MR11", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Receitas.AddField("MR10", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Receitas.AddField("MR09", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Receitas.AddField("MR08", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Receitas.AddField("MR07", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Receitas.AddField("MR06", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Receitas.AddField("MR05", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Receitas.AddField("MR04", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Receitas.AddField("MR03", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Receitas.AddField("MR02", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Receitas.AddField("MR01", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Receitas.AddField("MR", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Receitas.AddField("TotalUltimos12Meses", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Receitas.AddField("PrevisaoAtualizadaAnoCorrente", enuContainerDataType.constDataType_Currency)

        clsRREOAnexo03_Deducoes.AddField("chave", enuContainerDataType.constDataType_String)
        clsRREOAnexo03_Deducoes.AddField("nrLinha", enuContainerDataType.constDataType_Integer)
        clsRREOAnexo03_Deducoes.AddField("MR11", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Deducoes.AddField("MR11", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Deducoes.AddField("MR10", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Deducoes.AddField("MR09", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Deducoes.AddField("MR08", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Deducoes.AddField("MR07", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Deducoes.AddField("MR06", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Deducoes.AddField("MR05", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Deducoes.AddField("MR04", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Deducoes.AddField("MR03", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Deducoes.AddField("MR02", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Deducoes.AddField("MR01", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Deducoes.AddField("MR", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Deducoes.AddField("TotalUltimos12Meses", enuContainerDataType.constDataType_Currency)
        clsRREOAnexo03_Deducoes.AddField("PrevisaoAtualizadaAnoCorrente", enuContainerDataType.constDataType_Currency)

    End Sub

    ''' <summary>
    ''' Each of the three containers carries an idRegistro column, and funMontaContainerIA keys on
    ''' it to decide which rows go to the IA output.
    ''' </summary>
    Private Sub subMontaContainerAnexo06_RGF()

        clsReceitaCorrenteAnexo06 = New clsContainer
        clsReceitaCorrenteAnexo06.AddField("dsLinha", enuContainerDataType.constDataType_String)
        clsReceitaCorrenteAnexo06.AddField("vlAteBimestre", enuContainerDataType.constDataType_Currency)
        clsReceitaCorrenteAnexo06.AddField("idRegistro", enuContainerDataType.constDataType_String)

        clsResumoLimitesAnexo06 = New clsContainer
        clsResumoLimitesAnexo06.AddField("dsLinha", enuContainerDataType.constDataType_String)
        ' Besides the period value and its percentage of RCL, the summary keeps one value per
        ' quadrimestre.
        clsResumoLimitesAnexo06.AddField("vlNoQuadrimestre", enuContainerDataType.constDataType_Currency)
        clsResumoLimitesAnexo06.AddField("PercSobreRCL", enuContainerDataType.constDataType_Currency)
        clsResumoLimitesAnexo06.AddField("idRegistro", enuContainerDataType.constDataType_String)
        clsResumoLimitesAnexo06.AddField("vlQuadrimestre1", enuContainerDataType.constDataType_Currency)
        clsResumoLimitesAnexo06.AddField("vlQuadrimestre2", enuContainerDataType.constDataType_Currency)
        clsResumoLimitesAnexo06.AddField("vlQuadrimestre3", enuContainerDataType.constDataType_Currency)

        clsRestoPagarAnexo06 = New clsContainer
        clsRestoPagarAnexo06.AddField("dsLinha", enuContainerDataType.constDataType_String)
        clsRestoPagarAnexo06.AddField("vlNaoProcExercicio", enuContainerDataType.constDataType_Currency)
        clsRestoPagarAnexo06.AddField("vlDispCaixaLiquida", enuContainerDataType.constDataType_Currency)
        clsRestoPagarAnexo06.AddField("idRegistro", enuContainerDataType.constDataType_String)

    End Sub

    Private Sub subInicializaContainerDivergenciaRCL()

        ' The container is new, so DeleteFields only makes sure the layout starts empty before the
        ' four value columns are added.
        clsDivergenciasRCL = New clsContainer
        clsDivergenciasRCL.DeleteFields()

        clsDivergenciasRCL.AddField("TipoDado", enuContainerDataType.constDataType_String)
        clsDivergenciasRCL.AddField("TipoAnexo", enuContainerDataType.constDataType_String)
        clsDivergenciasRCL.AddField("Valor1", enuContainerDataType.constDataType_Currency)
        clsDivergenciasRCL.AddField("Valor2", enuContainerDataType.constDataType_Currency)
        clsDivergenciasRCL.AddField("Valor3", enuContainerDataType.constDataType_Currency)
        clsDivergenciasRCL.AddField("Valor4", enuContainerDataType.constDataType_Currency)

    End Sub

    ''' <summary>
    ''' Resets the module totals, builds the Anexo 01 containers, finds the organ and unit, and runs
    ''' the consolidated Anexo 01 report. It then reads that report's results and computes
    ''' per-period RCL through subCalculaRCL_RGFAnexo06, finishing with a database index. parSICONFI
    ''' is passed through unchanged to the Anexo 01 report.
    ''' </summary>
    Private Sub BuscaDadosAnexo03RGF(Optional parSICONFI As Boolean = False)

        Dim locOrgao, locUnidadeGestora As Short
        Dim csOrgaoCamara As New clsOrgaoCamaraExercicio
        ' Zeroed first so values from an earlier call cannot leak into this one. The emendas
        ' transfers are not zeroed here, but they are always overwritten further down.
        locValorRCL = 0
        locValorRCLAjustada = 0
        locValorRCLAjustadaLimiteEndividamento = 0
        locValorRCLAjustadaDespesaComPessoal = 0
        locValorRCLDespesaComPessoalValorDTP = 0
        locValorDespesaComPessoalPercentualDTP = 0
        locValorDespesaComPessoalValorLimiteMaximo = 0
        locValorDespesaComPessoalPercentualLimiteMaximo = 0
        locValorDespesaComPessoalValorLimitePrudencial = 0
        locValorRCLDespesaComPessoalPercentualLimitePrudencial = 0
        locValorRCLDespesaComPessoalValorLimiteAlerta = 0
        locValorDespesaComPessoalPercentualLimiteAlerta = 0
        locValorSenadoFederalQ1 = 0
        locValorSenadoFederalQ2 = 0
        locValorSenadoFederalQ3 = 0

        Dim locUGRPPS As String = ""
        'Anexo 01 do RGF
        Call subMontaContainerAnexo01_RGF()

        'Divergencias RCL
        Call subInicializaContainerDivergenciaRCL()

        'Pesquisa Orgao
        Dim snpOrgao As SULibrary.clsContainer = csOrgaoCamara.ObterOrgaoCamara(glbExercicio)
        ' When the organ lookup returns no rows, locOrgao stays 0.
        snpOrgao.MoveFirst()

        If Not snpOrgao.EOF Then
            locOrgao = snpOrgao.FieldByName("cdOrgao").AsInteger
        End If
        'Unidade
        If glbParametroDTO.idTipoInstituicao = 1 Then
            If Not snpOrgao.EOF Then
                locUnidadeGestora = snpOrgao.FieldByName("cdUnidadeGestora").AsInteger
            End If
        End If

        locUGRPPS = funRetornaUGsRPPS()
        ' An empty RPPS list becomes "0", so the report always receives a non-empty unit list.
        If Len(locUGRPPS) <= 0 Then
            locUGRPPS = "0"
        End If

        locAnexo1_RGF = New clsSICONFI_RGF_ANEXO01
        ' glfOpcaoListar turns into three flags. A value of 0 gives True, False, False; 1 gives
        ' False, True, False; 2 gives False, False, True. Any other value gives False for all
        ' three.
        locAnexo1_RGF.GerarRelatorio(0,
                                     Val(glfDtMesInicial),
                                     Val(glfDtMesFinal),
                                     9999,
                                     "CONSOLIDADO",
                                     "Anexo 1 - Demonstrativo da Despesa com Pessoal",
                                     536,
                                     Not CBool(glfOpcaoListar),
                                     glfOpcaoListar = 1,
                                     glfOpcaoListar = 2,
                                     glbParametroDTO.idTipoInstituicao,
                                     locOrgao,
                                     locUnidadeGestora,
                                     False,
                                     locUGRPPS,
                                     cTotalMeses,
                                     cValores,
                                     cRelatorio,
                                     False,
                                     clsDespesaAnexo01,
                                     clsApuracaoAnexo01,
                                     clsDivergenciasRCL,
                                     clsAnaliticoAnexo01,
                                     True,
                                     parSICONFI)

        'Circulo 1 '
        locValorRCL = locAnexo1_RGF.ObterValorReceitaCorrenteLiquida
        'Circulo 2'
        locValorRCLAjustada = locAnexo1_RGF.ObterValorReceitaAjustada
        locValorTransfObrigEmendasIndividuais = locAnexo1_RGF.ObterValorTransfObrigEmendasIndividuais
        locValorTransfObrigEmendasBancada = locAnexo1_RGF.ObterValorTransfObrigEmendasBancada
        ' For example, an RCL of 1,000,000 with 10,000 in individual emendas and 5,000 in bancada
        ' emendas gives 990,000 for the debt limit and 985,000 for personnel expense.
        locValorRCLAjustadaLimiteEndividamento = locValorRCL - locValorTransfObrigEmendasIndividuais
        locValorRCLAjustadaDespesaComPessoal = (locValorRCL - locValorTransfObrigEmendasIndividuais) - locValorTransfObrigEmendasBancada

        ' These eight values are copied straight from the Anexo 01 report, with no further
        ' calculation in this class.
        locValorRCLDespesaComPessoalValorDTP = locAnexo1_RGF.ObterDespesaComPessoalValorDTP
        locValorDespesaComPessoalPercentualDTP = locAnexo1_RGF.ObterDespesaComPessoalPercentualDTP
        locValorDespesaComPessoalValorLimiteMaximo = locAnexo1_RGF.ObterDespesaComPessoalValorLimiteMaximo
        locValorDespesaComPessoalPercentualLimiteMaximo = locAnexo1_RGF.ObterDespesaComPessoalPercentualLimiteMaximo
        locValorDespesaComPessoalValorLimitePrudencial = locAnexo1_RGF.ObterDespesaComPessoalValorLimitePrudencial
        locValorRCLDespesaComPessoalPercentualLimitePrudencial = locAnexo1_RGF.ObterDespesaComPessoalPercentualLimitePrudencial
        locValorRCLDespesaComPessoalValorLimiteAlerta = locAnexo1_RGF.ObterDespesaComPessoalValorLimiteAlerta
        locValorDespesaComPessoalPercentualLimiteAlerta = locAnexo1_RGF.ObterDespesaComPessoalPercentualLimiteAlerta

        Dim pcIndice As Decimal

        ' The branch order matters. Any range ending in month 6 is treated as semester 1, even
        ' when it starts in month 1. A 7 to 12 range computes both semesters. Otherwise the start
        ' month picks quadrimestres: 1 gives Q1, 5 gives Q1 and Q2, and 9 gives Q1 to Q3, so a 1
        ' to 12 range computes Q1 only. Periods that are not computed keep whatever values their
        ' fields already held.
        If glfDtMesFinal = 6 Then
            'calculo do semestre 1'
            Call subCalculaRCL_RGFAnexo06(9999, glfUGRPPS, 1, 6, locValorRCLAtualQ1, locValorRCLAntQ1, locValorRCLQ1, True)
        ElseIf glfDtMesInicial = 7 And glfDtMesFinal = 12 Then
            'calculo do semestre 1'
            Call subCalculaRCL_RGFAnexo06(9999, glfUGRPPS, 1, 6, locValorRCLAtualQ1, locValorRCLAntQ1, locValorRCLQ1, True)
            'calculo do semestre 2'
            Call subCalculaRCL_RGFAnexo06(9999, glfUGRPPS, 7, 12, locValorRCLAtualQ2, locValorRCLAntQ2, locValorRCLQ2, True)
        ElseIf glfDtMesInicial = 1 Then
            'calculo do quadrimestre 1'
            Call subCalculaRCL_RGFAnexo06(9999, glfUGRPPS, 1, 4, locValorRCLAtualQ1, locValorRCLAntQ1, locValorRCLQ1, True)
        ElseIf glfDtMesInicial = 5 Then
            'calculo do quadrimestre 1'
            Call subCalculaRCL_RGFAnexo06(9999, glfUGRPPS, 1, 4, locValorRCLAtualQ1, locValorRCLAntQ1, locValorRCLQ1, True)
            'calculo do quadrimestre 2'
            Call subCalculaRCL_RGFAnexo06(9999, glfUGRPPS, 5, 8, locValorRCLAtualQ2, locValorRCLAntQ2, locValorRCLQ2, True)
        ElseIf glfDtMesInicial = 9 Then
            'calculo do quadrimestre 1'
            Call subCalculaRCL_RGFAnexo06(9999, glfUGRPPS, 1, 4, locValorRCLAtualQ1, locValorRCLAntQ1, locValorRCLQ1, True)
            'calculo do quadrimestre 2'
            Call subCalculaRCL_RGFAnexo06(9999, glfUGRPPS, 5, 8, locValorRCLAtualQ2, locValorRCLAntQ2, locValorRCLQ2, True)
            'calculo do quadrimestre 3'
            Call subCalculaRCL_RGFAnexo06(9999, glfUGRPPS, 9, 12, locValorRCLAtualQ3, locValorRCLAntQ3, locValorRCLQ3, True)
        End If

        'Calcula Semestre
        glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE idPoder = 1 AND cdConta = 5"
        ' The block runs only when the call returns True (-1), since Not of that equals 0. If the
        ' call fails, the Q values stay as subCalculaRCL_RGFAnexo06 left them.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Leitura, glbPlataforma)) = 0 Then
            ' When the query returns no row, pcIndice stays 0, and all three Q results below
            ' become 0.
            If Not glbSnapShot.EOF Then pcIndice = glbSnapShot("pcIndice").Value
            glbSnapShot.Close()

            ' All three periods are recomputed whichever branch ran above. For example, an Atual
            ' of 600,000 plus an Ant of 400,000 with a pcIndice of 50 gives 1,000,000 × 50 / 100 =
            ' 500,000.
            locValorRCLQ1 = (((locValorRCLAtualQ1 + locValorRCLAntQ1) * If(IsNull(pcIndice), 1, pcIndice)) / 100)
            locValorRCLQ2 = (((locValorRCLAtualQ2 + locValorRCLAntQ2) * If(IsNull(pcIndice), 1, pcIndice)) / 100)
            locValorRCLQ3 = (((locValorRCLAtualQ3 + locValorRCLAntQ3) * If(IsNull(pcIndice), 1, pcIndice)) / 100)
        End If
    End Sub

    ''' <summary>
    ''' Builds the IA output for a month range. It rebuilds the Anexo06 and divergence containers,
    ''' sets the control flags and runs GerarRelatorio with the executive or legislative option. It
    ''' then flattens the three result containers into one recordset.
    ''' </summary>
    Public Function funMontaContainerIA(pardtMesInicial As Short, pardtMesFinal As Short, ByVal parIsExecutivo As Boolean) As ADODB.Recordset

        Dim locUGRPPS As String = ""

        locUGRPPS = funRetornaUGsRPPS()
        If Len(locUGRPPS) <= 0 Then
            locUGRPPS = "0"
        End If
        ' Stored in the module field because BuscaDadosAnexo03RGF reads the RPPS list from
        ' glfUGRPPS rather than from a parameter.
        glfUGRPPS = locUGRPPS

        'Cria os Campos para alimentacao do IA
        clsContainerIA = New SULibrary.clsContainer
        ' Each inserted row fills only the columns its source container has; the remaining columns
        ' keep the container's defaults.
        clsContainerIA.AddField("Linha", enuContainerDataType.constDataType_String)
        clsContainerIA.AddField("rgfValorUnico", enuContainerDataType.constDataType_Currency)
        clsContainerIA.AddField("rgfValorUnicoPerc", enuContainerDataType.constDataType_Currency)
        clsContainerIA.AddField("rgfValorRAPNPExercicio", enuContainerDataType.constDataType_Currency)
        clsContainerIA.AddField("rgfValorLiquido", enuContainerDataType.constDataType_Currency)

        ' Rebuilt on every call, so results from an earlier run are not mixed into this one.
        Call subMontaContainerAnexo06_RGF()

        'Divergencias RCL
        Call subInicializaContainerDivergenciaRCL()

        'Variavel de Controle para Varredura Executivo E Legislativo
        glfValoresRCLPadrao = True

        'Variavel de Controle Exclusiva para Sistema IARO
        glfEhSistemaIARO = True

        ' parIsExecutivo = True sends 0, and False sends 1. The three Anexo06 containers and
        ' clsDivergenciasRCL are filled by this call and read back below.
        Call GerarRelatorio(pardtMesInicial,
                            pardtMesFinal,
                            locUGRPPS,
                            9999,
                            False,
                            539,
                            False,
                            clsReceitaCorrenteAnexo06,
                            clsResumoLimitesAnexo06,
                            clsRestoPagarAnexo06,
                            If(parIsExecutivo = True, 0, 1),
                            0,
                            0,
                            "",
                            "",
                            "",
                            "",
                            clsDivergenciasRCL,
                            False)

        ' Revenue rows supply only rgfValorUnico, taken from vlAteBimestre.
        clsReceitaCorrenteAnexo06.MoveFirst()
        Do While clsReceitaCorrenteAnexo06.EOF = False

            ' Rows with an empty idRegistro are not copied, so only identified lines reach the IA
            ' output.
            If clsReceitaCorrenteAnexo06.FieldByName("idRegistro").AsString <> "" Then
                clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = clsReceitaCorrenteAnexo06.FieldByName("idRegistro").AsString
                clsContainerIA.FieldByName("rgfValorUnico").AsCurrency = clsReceitaCorrenteAnexo06.FieldByName("vlAteBimestre").AsCurrency
            End If

            clsReceitaCorrenteAnexo06.MoveNext()
        Loop

        ' Limit-summary rows supply both the period value and its percentage of RCL.
        clsResumoLimitesAnexo06.MoveFirst()
        Do While clsResumoLimitesAnexo06.EOF = False

            If clsResumoLimitesAnexo06.FieldByName("idRegistro").AsString <> "" Then
                clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = clsResumoLimitesAnexo06.FieldByName("idRegistro").AsString
                clsContainerIA.FieldByName("rgfValorUnico").AsCurrency = clsResumoLimitesAnexo06.FieldByName("vlNoQuadrimestre").AsCurrency
                clsContainerIA.FieldByName("rgfValorUnicoPerc").AsCurrency = clsResumoLimitesAnexo06.FieldByName("PercSobreRCL").AsCurrency
            End If

            clsResumoLimitesAnexo06.MoveNext()
        Loop

        ' Unpaid-commitment rows fill the two RAP and cash columns instead of rgfValorUnico.
        clsRestoPagarAnexo06.MoveFirst()
        Do While clsRestoPagarAnexo06.EOF = False

            If clsRestoPagarAnexo06.FieldByName("idRegistro").AsString <> "" Then
                clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = clsRestoPagarAnexo06.FieldByName("idRegistro").AsString
                clsContainerIA.FieldByName("rgfValorRAPNPExercicio").AsCurrency = clsRestoPagarAnexo06.FieldByName("vlNaoProcExercicio").AsCurrency
                clsContainerIA.FieldByName("rgfValorLiquido").AsCurrency = clsRestoPagarAnexo06.FieldByName("vlDispCaixaLiquida").AsCurrency
            End If

            clsRestoPagarAnexo06.MoveNext()
        Loop

        Dim clsConvertObj As New clsContainerToADORecordSet

        ' Converts the accumulated container into the ADODB recordset that callers receive.
        funMontaContainerIA = clsConvertObj.Convert(clsContainerIA, False)

    End Function

    ''' <summary>
    ''' Hands database start-up to clsIAGlobals, passing the INI path together with fixed option
    ''' values.
    ''' </summary>
    Public Function InitDatabase(parINI As String)

        objIAGlobals.InitDatabaseGlobal(parINI, False, , True)

    End Function


End Class

' Builds the dataset for the "Anexo 1 - Demonstrativo da Despesa com Pessoal" statement and
' returns it as an ADO recordset. funMontaContainerIA resolves the RPPS unit list, the council
' body and the institution type. It creates fresh working containers through
' subMontaContainerAnexo01_RGF and subInicializaContainerDivergenciaRCL and passes them to
' GerarRelatorio. It then merges the expenditure rows (synthetic totals or month-by-month analytic
' values) and the assessment rows into one flat container keyed by its Linha field. The read-only
' Obter* properties expose personnel-expenditure, limit, RCL and transfer figures held in class
' fields.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.CPAnexos
Imports Geral

<ProgId("CPRel.clsSICONFI_RGF_ANEXO01"),
VBLibrary.VB6ObjectAttribute("CPRel.clsSICONFI_RGF_ANEXO01"),
VBLibrary.VB6AnnotationAttribute(GlobalClass:=True)>
Partial Public Class clsSICONFI_RGF_ANEXO01
    ''' <summary>
    ''' Shared globals helper; InitDatabase hands the INI path to it.
    ''' </summary>
    Dim objIAGlobals As New clsIAGlobals
    'PARA CONSULTA NAS TABELAS
    Dim glfValor As Short 'ENTRADA
    Dim glfMascara As String = ""
    Dim glfMascaraXLS As Short
    Dim glfIDEncerramento As Short

    'CONFIGURACAO RELATORIO
    Dim snpConfiguracaoRelatorio As VBLibrary.DAORecordset
    Dim glfNrSaltoLinhas As Short 'ULTIMA LINHA GERADA NO XLS
    Dim glfDsComentario1 As String = "" 'CADA VARIAVEL CORRESPONDE A UMA LINHA QUE PODE OU NÃO ESTAR EM NEGRITO
    Dim glfDsComentario2 As String = ""
    Dim glfDsComentario3 As String = ""
    ''' <summary>
    ''' Row label for the deduction of mandatory federal transfers; Chr(167) supplies the section
    ''' sign in the text.
    ''' </summary>
    Dim glfLinhaTransferenciasObrigatoriasUniao As String = " (-) Transferências obrigatórias da União relativas às emendas individuais(V) (" & Chr(167) & "13, art. 166 da CF)"
    Dim glfLinhaRCLAjustada As String = " = RECEITA CORRENTE LÍQUIDA AJUSTADA (VI)"
    Dim glfIdImprimeRodape As String = ""
    Dim glfNrMargemSuperior As Short
    Dim glfNrMargemEsquerda As Short
    Dim glfContador As Short

    'RELATÓRIO
    Dim snpRelatorio As VBLibrary.DAORecordset
    Dim glfVlContribPatronal As Decimal 'COMPARA OS VALORES HORIZONTALMENTE
    Dim glvVlReceitaAtu As Decimal 'COMPARA OS VALORES HORIZONTALMENTE
    Dim glfVlReceitaAnt As Decimal 'COMPARA OS VALORES HORIZONTALMENTE
    Dim glfVlReceitaAno As Decimal
    Dim glfVlTransfObrigEmendasIndividuais As Decimal
    Dim glfVlTransfObrigEmendasBancada As Decimal

    'CALCULAR TOTAL EM X MESES X = 3, 6, 9, 12
    Dim glfCdContaRevisao As Short
    Dim glfAjusteXLS As Short
    Dim glfFonteXLS As Short
    ''' <summary>
    ''' VB6-style fixed-length string, so its value always occupies 11 characters.
    ''' </summary>
    Dim glfNrSerie As New VBLibrary.VB6FixedString(11)
    Dim glfDtMesInicial As Short 'ENTRADA
    Dim glfDtMesFinal As Short 'ENTRADA
    Dim glfCdRelatorio As Short
    Dim glfLinhaXLS As Integer
    Dim glfIsExecutivo As Boolean
    Dim glfIsLegislativo As Boolean
    Dim glfIsConsolidado As Boolean

    Dim glfChkMilharesValue As Short
    Dim glfCdUG As Short
    Dim glfDsUG As String = ""
    Dim glfInstituicao As Short
    Dim glfUGRPPS As String = ""
    Dim glfCdOrgaoCamara As Short 'ENTRADA
    Dim glfGeracaoRelatorio As Boolean
    Dim glfClsRelatorio As clsContainer
    Dim glfClsValores As clsContainer
    Dim glfClsTotalMeses As clsContainer
    Dim glfClsDespesa As clsContainer
    Dim glfClsApuracao As clsContainer
    Dim glfClsAnalitico As clsContainer
    Dim glfDivergenciasRCL As clsContainer
    Dim glfQuadroXLS As Short
    Dim glfVlRCL As Decimal
    Dim glfVlRCLAjustada As Decimal

    Const RELATORIO_ANALITICO As Short = 1
    Const RELATORIO_SINTETICO As Short = 0

    ''' <summary>
    ''' Output container assembled by funMontaContainerIA; it is set to Nothing once converted, so
    ''' it holds no data between calls.
    ''' </summary>
    Dim clsContainerIA As clsContainer
    ''' <summary>
    ''' Working containers created by subMontaContainerAnexo01_RGF and
    ''' subInicializaContainerDivergenciaRCL and filled by GerarRelatorio; funMontaContainerIA
    ''' releases the expenditure, assessment and analytic ones at its end, while clsDivergenciasRCL
    ''' stays until the next call replaces it.
    ''' </summary>
    Dim clsDespesaAnexo01 As clsContainer
    Dim clsApuracaoAnexo01 As clsContainer
    Dim clsAnaliticoAnexo01 As clsContainer
    Dim clsDivergenciasRCL As clsContainer
    Dim clsRREOAnexo03_Receitas As clsContainer
    Dim clsRREOAnexo03_Deducoes As clsContainer
    ''' <summary>
    ''' The instance made here is replaced by subMontaContainerAnexo01_RGF before
    ''' funMontaContainerIA passes it on.
    ''' </summary>
    Dim cTotalMeses As New clsContainer
    ''' <summary>
    ''' cValores and cRelatorio stay Nothing until subMontaContainerAnexo01_RGF creates them, and it
    ''' gives them no fields.
    ''' </summary>
    Dim cValores As clsContainer
    Dim cRelatorio As clsContainer
    Dim glfCodigoLinha As String = ""

    'VALORES E PORCENTAGEM DA DESPESA COM PESSOAL (DP)
    Dim glfDespesaComPessoalValorDTP As Decimal
    Dim glfDespesaComPessoalPercentualDTP As Decimal

    'LIMITES MAXIMO, PRUDENCIAL E ALERTA DA DESPESA COM PESSOAL
    Dim glfDespesaComPessoalValorLimiteMaximo As Decimal
    Dim glfDespesaComPessoalPercentualLimiteMaximo As Decimal
    Dim glfDespesaComPessoalValorLimitePrudencial As Decimal
    Dim glfDespesaComPessoalPercentualLimitePrudencial As Decimal
    Dim glfDespesaComPessoalValorLimiteAlerta As Decimal
    Dim glfDespesaComPessoalPercentualLimiteAlerta As Decimal

    ''' <summary>
    ''' Set to True by funMontaContainerIA and never reset to False in this class; its value reaches
    ''' GerarRelatorio only on the RO branch.
    ''' </summary>
    Dim glfValoresRCLPadrao As Boolean = False

    'PROPRIEDADES
    Public ReadOnly Property ObterDespesaComPessoalValorDTP() As Decimal
        Get
            ObterDespesaComPessoalValorDTP = glfDespesaComPessoalValorDTP
        End Get
    End Property

    Public ReadOnly Property ObterDespesaComPessoalPercentualDTP() As Decimal
        Get
            ObterDespesaComPessoalPercentualDTP = glfDespesaComPessoalPercentualDTP
        End Get
    End Property

    Public ReadOnly Property ObterDespesaComPessoalValorLimiteMaximo() As Decimal
        Get
            ObterDespesaComPessoalValorLimiteMaximo = glfDespesaComPessoalValorLimiteMaximo
        End Get
    End Property
    Public ReadOnly Property ObterDespesaComPessoalPercentualLimiteMaximo() As Decimal
        Get
            ObterDespesaComPessoalPercentualLimiteMaximo = glfDespesaComPessoalPercentualLimiteMaximo
        End Get
    End Property

    Public ReadOnly Property ObterDespesaComPessoalValorLimitePrudencial() As Decimal
        Get
            ObterDespesaComPessoalValorLimitePrudencial = glfDespesaComPessoalValorLimitePrudencial
        End Get
    End Property

    Public ReadOnly Property ObterDespesaComPessoalPercentualLimitePrudencial() As Decimal
        Get
            ObterDespesaComPessoalPercentualLimitePrudencial = glfDespesaComPessoalPercentualLimitePrudencial
        End Get
    End Property

    Public ReadOnly Property ObterDespesaComPessoalValorLimiteAlerta() As Decimal
        Get
            ObterDespesaComPessoalValorLimiteAlerta = glfDespesaComPessoalValorLimiteAlerta
        End Get
    End Property

    Public ReadOnly Property ObterDespesaComPessoalPercentualLimiteAlerta() As Decimal
        Get
            ObterDespesaComPessoalPercentualLimiteAlerta = glfDespesaComPessoalPercentualLimiteAlerta
        End Get
    End Property

    Public ReadOnly Property ObterValorReceitaAjustada() As Decimal
        Get
            ObterValorReceitaAjustada = glfVlRCLAjustada
        End Get
    End Property

    Public ReadOnly Property ObterValorReceitaCorrenteLiquida() As Decimal
        Get
            ObterValorReceitaCorrenteLiquida = glfVlRCL
        End Get
    End Property

    Public ReadOnly Property ObterValorTransfObrigEmendasIndividuais() As Decimal
        Get
            ObterValorTransfObrigEmendasIndividuais = glfVlTransfObrigEmendasIndividuais
        End Get
    End Property

    Public ReadOnly Property ObterValorTransfObrigEmendasBancada() As Decimal
        Get
            ObterValorTransfObrigEmendasBancada = glfVlTransfObrigEmendasBancada
        End Get
    End Property

    ''' <summary>
    ''' Returns an ADO recordset built from clsContainerIA. The column set depends on
    ''' parImpressaoAnalitico, and the rows come from the containers that GerarRelatorio fills. The
    ''' month range and the executive flag are passed straight through to GerarRelatorio.
    ''' </summary>
    Public Function funMontaContainerIA(ByVal pardtMesInicial As Integer, ByVal pardtMesFinal As Integer, ByVal parIsExecutivo As Boolean, ByVal parImpressaoAnalitico As Boolean) As Object

        Dim strUGRPPS As String

        ' An empty RPPS unit list is replaced by "0", so the value passed to GerarRelatorio is
        ' never empty.
        strUGRPPS = modFuncoesGerais.funRetornaUGsRPPS()
        If Len(strUGRPPS) <= 0 Then
            strUGRPPS = "0"
        End If

        Dim cOrgaoCamara = New clsOrgaoCamaraExercicio().ObterOrgaoCamara(glbExercicio)
        ' Only the first row of the council-body query for the exercise is used for the organ and
        ' unit codes.
        cOrgaoCamara.MoveFirst()

        Dim cdOrgao As Short = cOrgaoCamara.FieldByName("cdOrgao").AsInteger
        Dim idInstituicao As Short = glbParametroDTO.idTipoInstituicao
        Dim cdUG As Short
        ' For any institution type other than PREFEITURA, cdUG keeps its default of 0.
        If idInstituicao = enumTipoInstituicao.PREFEITURA Then cdUG = cOrgaoCamara.FieldByName("cdUnidadeGestora").AsInteger


        clsContainerIA = New clsContainer

        ' The analytic layout adds twelve monthly liquidated-expense columns, from MR11 down to
        ' MR, ahead of the totals; both layouts share Linha, the two totals and the
        ' single-value/percentage pair.
        If parImpressaoAnalitico Then

            clsContainerIA.AddField("Linha", enuContainerDataType.gclngString)

            clsContainerIA.AddField("dcpDespLiqMR11", enuContainerDataType.gclngCurrency)
            clsContainerIA.AddField("dcpDespLiqMR10", enuContainerDataType.gclngCurrency)
            clsContainerIA.AddField("dcpDespLiqMR9", enuContainerDataType.gclngCurrency)
            clsContainerIA.AddField("dcpDespLiqMR8", enuContainerDataType.gclngCurrency)
            clsContainerIA.AddField("dcpDespLiqMR7", enuContainerDataType.gclngCurrency)
            clsContainerIA.AddField("dcpDespLiqMR6", enuContainerDataType.gclngCurrency)
            clsContainerIA.AddField("dcpDespLiqMR5", enuContainerDataType.gclngCurrency)
            clsContainerIA.AddField("dcpDespLiqMR4", enuContainerDataType.gclngCurrency)
            clsContainerIA.AddField("dcpDespLiqMR3", enuContainerDataType.gclngCurrency)
            clsContainerIA.AddField("dcpDespLiqMR2", enuContainerDataType.gclngCurrency)
            clsContainerIA.AddField("dcpDespLiqMR1", enuContainerDataType.gclngCurrency)
            clsContainerIA.AddField("dcpDespLiqMR", enuContainerDataType.gclngCurrency)
            clsContainerIA.AddField("dcpDespLiquidadas", enuContainerDataType.gclngCurrency)

            clsContainerIA.AddField("dcpDespInscRAPNProcessadas", enuContainerDataType.gclngCurrency)

            clsContainerIA.AddField("dcpValorUnico", enuContainerDataType.gclngCurrency)
            clsContainerIA.AddField("dcpValorUnicoPerc", enuContainerDataType.gclngCurrency)

        Else
            clsContainerIA.AddField("Linha", enuContainerDataType.gclngString)
            clsContainerIA.AddField("dcpDespLiquidadas", enuContainerDataType.gclngCurrency)
            clsContainerIA.AddField("dcpDespInscRAPNProcessadas", enuContainerDataType.gclngCurrency)
            clsContainerIA.AddField("dcpValorUnico", enuContainerDataType.gclngCurrency)
            clsContainerIA.AddField("dcpValorUnicoPerc", enuContainerDataType.gclngCurrency)
        End If

        ' These calls must come before GerarRelatorio, because the previous run left several
        ' containers as Nothing and these subs create them again.
        subMontaContainerAnexo01_RGF()
        subInicializaContainerDivergenciaRCL()

        ' The flag is set before the branch, but only the RO call passes it; other states pass a
        ' literal False.
        glfValoresRCLPadrao = True

        'No RREO de Rondônia a linha foi substituida por Transferências obrigatórias da União relativas às emendas de bancada (VII), 
        'mas só no exercicio de 2019 e somente deve ir para gestores. O 9999 significa que o RCL é padrão para todas as prestacoes de contas.
        If glbUFPrefeitura = "RO" Then
            Call GerarRelatorio(0, pardtMesInicial, pardtMesFinal, 9999, "CONSOLIDADO", "Anexo 1 - Demonstrativo da Despesa com Pessoal", 536, parIsExecutivo, Not parIsExecutivo, False, idInstituicao, cdOrgao, cdUG, parImpressaoAnalitico, strUGRPPS, cTotalMeses, cValores, cRelatorio, False, clsDespesaAnexo01, clsApuracaoAnexo01, clsDivergenciasRCL, clsAnaliticoAnexo01, False, glfValoresRCLPadrao)
        Else
            ' Apart from the last argument, this call is identical to the RO branch.
            Call GerarRelatorio(0, pardtMesInicial, pardtMesFinal, 9999, "CONSOLIDADO", "Anexo 1 - Demonstrativo da Despesa com Pessoal", 536, parIsExecutivo, Not parIsExecutivo, False, idInstituicao, cdOrgao, cdUG, parImpressaoAnalitico, strUGRPPS, cTotalMeses, cValores, cRelatorio, False, clsDespesaAnexo01, clsApuracaoAnexo01, clsDivergenciasRCL, clsAnaliticoAnexo01, False, False)
        End If


        ' Arrays declared with bound 2 have indexes 0 to 2; only indexes 1 (liquidated) and 2
        ' (registered as unprocessed payables) are accumulated, and index 0 stays 0.
        Dim vetDespesasAnaliticas(2) As Decimal 'APENAS PARA AS DESPESAS ANALITICAS
        Dim vetDespesasSinteticas(2) As Decimal   'APENAS PARA AS DESPESAS SINTETICAS

        'CALCULO DA DESPESA CONSOLIDADA
        If Not parImpressaoAnalitico Then

            ' Synthetic mode copies each expenditure row that has an idRegistro, then appends
            ' three subtotal rows.
            clsDespesaAnexo01.MoveFirst()

            While (Not clsDespesaAnexo01.EOF)
                'IMPRIME SÓ OS SINTETICOS
                If (clsDespesaAnexo01.FieldByName("idRegistro").AsString <> "") Then
                    clsContainerIA.Insert()
                    clsContainerIA.FieldByName("Linha").AsString = clsDespesaAnexo01.FieldByName("idRegistro").AsString
                    clsContainerIA.FieldByName("dcpDespLiquidadas").AsCurrency = clsDespesaAnexo01.FieldByName("vlDespesaLiquidada").AsCurrency
                    clsContainerIA.FieldByName("dcpDespInscRAPNProcessadas").AsCurrency = clsDespesaAnexo01.FieldByName("vlDespesaInscrita").AsCurrency

                    ' With Option Strict Off, the idRegistro text is converted to a number for
                    ' this comparison, so it must be numeric text; rows up to 30 feed the first
                    ' sum and rows above 30 feed the second.
                    If clsDespesaAnexo01.FieldByName("idRegistro").AsString <= 30 Then 'MONTAGEM DO RESTANTE DO QUADRO
                        vetDespesasAnaliticas(1) += clsDespesaAnexo01.FieldByName("vlDespesaLiquidada").AsCurrency
                        vetDespesasAnaliticas(2) += clsDespesaAnexo01.FieldByName("vlDespesaInscrita").AsCurrency
                    Else
                        vetDespesasSinteticas(1) += clsDespesaAnexo01.FieldByName("vlDespesaLiquidada").AsCurrency
                        vetDespesasSinteticas(2) += clsDespesaAnexo01.FieldByName("vlDespesaInscrita").AsCurrency
                    End If
                End If
                clsDespesaAnexo01.MoveNext()
            End While

            ' Subtotal rows: Linha 5 holds the sum for rows up to 30, Linha 35 the sum for rows
            ' above 30, and Linha 75 their difference. For example, row 10 liquidated 100 and row
            ' 40 liquidated 30 give 100, 30 and 70.
            clsContainerIA.Insert()
            clsContainerIA.FieldByName("Linha").AsString = "5"
            clsContainerIA.FieldByName("dcpDespLiquidadas").AsCurrency = vetDespesasAnaliticas(1)
            clsContainerIA.FieldByName("dcpDespInscRAPNProcessadas").AsCurrency = vetDespesasAnaliticas(2)
            clsContainerIA.Insert()
            clsContainerIA.FieldByName("Linha").AsString = "35"
            clsContainerIA.FieldByName("dcpDespLiquidadas").AsCurrency = vetDespesasSinteticas(1)
            clsContainerIA.FieldByName("dcpDespInscRAPNProcessadas").AsCurrency = vetDespesasSinteticas(2)
            clsContainerIA.Insert()
            clsContainerIA.FieldByName("Linha").AsString = "75"
            clsContainerIA.FieldByName("dcpDespLiquidadas").AsCurrency = (vetDespesasAnaliticas(1) - vetDespesasSinteticas(1))
            clsContainerIA.FieldByName("dcpDespInscRAPNProcessadas").AsCurrency = (vetDespesasAnaliticas(2) - vetDespesasSinteticas(2))

        Else
            ' Analytic mode copies the monthly columns and both totals for each row with an
            ' idRegistro; it adds no subtotal rows.
            clsAnaliticoAnexo01.MoveFirst()

            While (Not clsAnaliticoAnexo01.EOF)
                'IMPRIME SÓ OS SINTETICOS
                If (clsAnaliticoAnexo01.FieldByName("idRegistro").AsString <> "") Then
                    clsContainerIA.Insert()
                    clsContainerIA.FieldByName("Linha").AsString = clsAnaliticoAnexo01.FieldByName("idRegistro").AsString
                    clsContainerIA.FieldByName("dcpDespLiqMR11").AsCurrency = clsAnaliticoAnexo01.FieldByName("dcpDespLiqMR11").AsCurrency
                    clsContainerIA.FieldByName("dcpDespLiqMR10").AsCurrency = clsAnaliticoAnexo01.FieldByName("dcpDespLiqMR10").AsCurrency
                    clsContainerIA.FieldByName("dcpDespLiqMR9").AsCurrency = clsAnaliticoAnexo01.FieldByName("dcpDespLiqMR9").AsCurrency
                    clsContainerIA.FieldByName("dcpDespLiqMR8").AsCurrency = clsAnaliticoAnexo01.FieldByName("dcpDespLiqMR8").AsCurrency
                    clsContainerIA.FieldByName("dcpDespLiqMR7").AsCurrency = clsAnaliticoAnexo01.FieldByName("dcpDespLiqMR7").AsCurrency
                    clsContainerIA.FieldByName("dcpDespLiqMR6").AsCurrency = clsAnaliticoAnexo01.FieldByName("dcpDespLiqMR6").AsCurrency
                    clsContainerIA.FieldByName("dcpDespLiqMR5").AsCurrency = clsAnaliticoAnexo01.FieldByName("dcpDespLiqMR5").AsCurrency
                    clsContainerIA.FieldByName("dcpDespLiqMR4").AsCurrency = clsAnaliticoAnexo01.FieldByName("dcpDespLiqMR4").AsCurrency
                    clsContainerIA.FieldByName("dcpDespLiqMR3").AsCurrency = clsAnaliticoAnexo01.FieldByName("dcpDespLiqMR3").AsCurrency
                    clsContainerIA.FieldByName("dcpDespLiqMR2").AsCurrency = clsAnaliticoAnexo01.FieldByName("dcpDespLiqMR2").AsCurrency
                    clsContainerIA.FieldByName("dcpDespLiqMR1").AsCurrency = clsAnaliticoAnexo01.FieldByName("dcpDespLiqMR1").AsCurrency
                    clsContainerIA.FieldByName("dcpDespLiqMR").AsCurrency = clsAnaliticoAnexo01.FieldByName("dcpDespLiqMR").AsCurrency
                    clsContainerIA.FieldByName("dcpDespLiquidadas").AsCurrency = clsAnaliticoAnexo01.FieldByName("dcpDespLiquidadas").AsCurrency
                    clsContainerIA.FieldByName("dcpDespInscRAPNProcessadas").AsCurrency = clsAnaliticoAnexo01.FieldByName("dcpDespInscRAPNProcessadas").AsCurrency

                End If
                clsAnaliticoAnexo01.MoveNext()
            End While
        End If

        ' In both modes, the assessment rows come last. Their value goes to dcpValorUnico and
        ' their share of the RCL goes to dcpValorUnicoPerc; the expenditure columns stay unset on
        ' these rows.
        clsApuracaoAnexo01.MoveFirst()

        While (Not clsApuracaoAnexo01.EOF)
            'IMPRIME SÓ OS SINTETICOS
            If (clsApuracaoAnexo01.FieldByName("idRegistro").AsString <> "") Then
                clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = clsApuracaoAnexo01.FieldByName("idRegistro").AsString
                clsContainerIA.FieldByName("dcpValorUnico").AsCurrency = clsApuracaoAnexo01.FieldByName("vlValor").AsCurrency
                clsContainerIA.FieldByName("dcpValorUnicoPerc").AsCurrency = clsApuracaoAnexo01.FieldByName("vlSobreRCL").AsCurrency

            End If
            clsApuracaoAnexo01.MoveNext()
        End While


        ' The False argument is passed through to the converter as given. The recordset returned
        ' is the only output of this method, because the containers are released just after.
        funMontaContainerIA = (New clsContainerToADORecordSet).Convert(clsContainerIA, False)

        ' Releasing these containers means nothing built here survives the call; a new call
        ' rebuilds them through subMontaContainerAnexo01_RGF.
        clsContainerIA = Nothing
        clsDespesaAnexo01 = Nothing

        clsAnaliticoAnexo01 = Nothing
        clsApuracaoAnexo01 = Nothing

    End Function

    ''' <summary>
    ''' Creates a new divergence container with two text descriptors and four currency values; it
    ''' replaces any container held from an earlier call.
    ''' </summary>
    Public Sub subInicializaContainerDivergenciaRCL()

        clsDivergenciasRCL = New clsContainer
        clsDivergenciasRCL.DeleteFields()

        clsDivergenciasRCL.AddField("TipoDado", enuContainerDataType.gclngString)
        clsDivergenciasRCL.AddField("TipoAnexo", enuContainerDataType.gclngString)
        clsDivergenciasRCL.AddField("Valor1", enuContainerDataType.gclngCurrency)
        clsDivergenciasRCL.AddField("Valor2", enuContainerDataType.gclngCurrency)
        clsDivergenciasRCL.AddField("Valor3", enuContainerDataType.gclngCurrency)
        clsDivergenciasRCL.AddField("Valor4", enuContainerDataType.gclngCurrency)

    End Sub

    ''' <summary>
    ''' Creates the expenditure, assessment and analytic containers and the three auxiliary
    ''' containers, all empty, ready to be passed to GerarRelatorio. It must run again before each
    ''' report, because funMontaContainerIA sets three of them to Nothing.
    ''' </summary>
    Public Sub subMontaContainerAnexo01_RGF()

        clsDespesaAnexo01 = New clsContainer
        clsDespesaAnexo01.AddField("dsLinha", enuContainerDataType.gclngString)
        clsDespesaAnexo01.AddField("nrLinha", enuContainerDataType.gclngInteger)
        clsDespesaAnexo01.AddField("vlDespesaLiquidada", enuContainerDataType.gclngCurrency)
        clsDespesaAnexo01.AddField("vlDespesaInscrita", enuContainerDataType.gclngCurrency)
        clsDespesaAnexo01.AddField("idRegistro", enuContainerDataType.gclngString)

        clsApuracaoAnexo01 = New clsContainer
        clsApuracaoAnexo01.AddField("dsLinha", enuContainerDataType.gclngString)
        clsApuracaoAnexo01.AddField("nrLinha", enuContainerDataType.gclngInteger)
        clsApuracaoAnexo01.AddField("vlValor", enuContainerDataType.gclngCurrency)
        clsApuracaoAnexo01.AddField("vlSobreRCL", enuContainerDataType.gclngCurrency)
        clsApuracaoAnexo01.AddField("idRegistro", enuContainerDataType.gclngString)

        ' Field order here differs from clsContainerIA (MR5 to MR come after the totals);
        ' funMontaContainerIA copies by field name, so the order does not affect the merge.
        clsAnaliticoAnexo01 = New clsContainer

        clsAnaliticoAnexo01.AddField("dsLinha", enuContainerDataType.gclngString)
        clsAnaliticoAnexo01.AddField("nrLinha", enuContainerDataType.gclngInteger)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR11", enuContainerDataType.gclngCurrency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR10", enuContainerDataType.gclngCurrency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR9", enuContainerDataType.gclngCurrency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR8", enuContainerDataType.gclngCurrency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR7", enuContainerDataType.gclngCurrency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR6", enuContainerDataType.gclngCurrency)

        clsAnaliticoAnexo01.AddField("dcpDespLiquidadas", enuContainerDataType.gclngCurrency)
        clsAnaliticoAnexo01.AddField("dcpDespInscRAPNProcessadas", enuContainerDataType.gclngCurrency)


        clsAnaliticoAnexo01.AddField("dcpDespLiqMR5", enuContainerDataType.gclngCurrency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR4", enuContainerDataType.gclngCurrency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR3", enuContainerDataType.gclngCurrency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR2", enuContainerDataType.gclngCurrency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR1", enuContainerDataType.gclngCurrency)
        clsAnaliticoAnexo01.AddField("dcpDespLiqMR", enuContainerDataType.gclngCurrency)
        clsAnaliticoAnexo01.AddField("idRegistro", enuContainerDataType.gclngString)

        ' cTotalMeses receives fields here, while cValores and cRelatorio get none.
        cTotalMeses = New clsContainer
        cValores = New clsContainer
        cRelatorio = New clsContainer

        cTotalMeses.AddField("nrAno", enuContainerDataType.gclngInteger)
        cTotalMeses.AddField("nrMes", enuContainerDataType.gclngInteger)
        cTotalMeses.AddField("vlLiquidacao", enuContainerDataType.gclngCurrency)
        cTotalMeses.AddField("TotalLiquido", enuContainerDataType.gclngCurrency)
        ' The two formula fields are memo columns, one beside each monetary total.
        cTotalMeses.AddField("TotalLiquidoFormula", enuContainerDataType.gclngMemo)
        cTotalMeses.AddField("vlLiquidacaoFormula", enuContainerDataType.gclngMemo)

    End Sub

    ''' <summary>
    ''' Forwards parINI to the globals helper with fixed extra arguments; the function sets no
    ''' return value, so callers receive Nothing.
    ''' </summary>
    Function InitDatabase(ByVal parINI As String)
        Call objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.Nenhum, True)
    End Function
End Class

' Decides, for the UF "ES" and by exercise year, whether previdenciary regime and
' contribution-type inputs are enabled for a despesa nature or accounting account, proposes
' default regime and contribution values, checks chosen values against two in-memory tables, and
' writes or reloads alíquota detail rows. The parameterless constructor creates the containers,
' runs Inicializa to store exercise, UF and creation UG, then builds the nature table; the TCE
' rule table is filled on the first rule check. The current nature code, set by
' Empenho_HabilitarContribuicaoPrev, a property or the three-argument constructor, feeds the later
' regime list, regime check and entry flag.
Option Strict Off
Option Explicit On
Imports SULibrary


Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils

Public Class clsDetContribuicoesPrev

    ''' <summary>
    ''' Exercise year stored by Inicializa and compared against the 2017 and 2019 thresholds by the
    ''' enabling checks. If Inicializa receives 0 it exits before assigning, so the field keeps its
    ''' default of 0 and every check that needs 2017 or later answers False.
    ''' </summary>
    Dim locExercicio As Int16
    ''' <summary>
    ''' UF stored by Inicializa; each ES-only check compares it to "ES". The constructor presets it
    ''' to an empty string, so when Inicializa stops early on a missing argument those checks stay
    ''' off, or return True where a method treats "not ES" as nothing to validate.
    ''' </summary>
    Dim locUFPrefeitura As String
    ''' <summary>
    ''' Creation UG kept as Int16 although Inicializa receives a string; Option Strict Off converts
    ''' the value on assignment. It is used in the UG filters of funRetornaUnidadeGestoraDet,
    ''' ContaContabilRetencoes and funRetornaTipoRetencao.
    ''' </summary>
    Dim locUGCriacao As Int16
    ''' <summary>
    ''' TCE rule table of (accounting level, regime, contribution type) triples. It is created empty
    ''' by the constructor and filled by InicializaRegras on the first rule check; later checks
    ''' reuse it because InicializaRegras returns as soon as the table has rows.
    ''' </summary>
    Dim locRegras As clsContainer
    ''' <summary>
    ''' Database-bound container over the DetalhamentoRetencao table, bound and emptied by
    ''' Inicializa. GravarAliquotaLiquidacao and GravarAliquotas write through it,
    ''' TemDetalhamentoAliquota searches its in-memory rows, and Detalhamentos hands it to callers.
    ''' </summary>
    Dim glfContainerDBDetalhamento As clsContainerDB
    ''' <summary>
    ''' Result of HabilitaTelaRegimePrevidenciario for the nature of the last empenho loaded by
    ''' Empenho_HabilitarContribuicaoPrev; HabilitaEntradaTipoRegimePrev returns it. Inicializa and
    ''' each new empenho lookup reset it to False before it is recomputed.
    ''' </summary>
    Dim glfHabilitaEntradaRegimePrev As Boolean
    ''' <summary>
    ''' Despesa nature code of the current context. Empenho_HabilitarContribuicaoPrev, the
    ''' CdNaturezaDespesa property and the three-argument constructor set it; the regime list, the
    ''' regime check and HabilitaEntradaTipoRegimePrev read it, so it must be set before those are
    ''' used.
    ''' </summary>
    Dim glfCdNaturezaDespesa As String
    ''' <summary>
    ''' When True, both RGPS regimes are offered and accepted whatever the nature code: it forces
    ''' the CLT condition on and is the only source of the RGPS_ServicosdeTerceiros condition in the
    ''' list and the check.
    ''' </summary>
    Dim glfIdObrigacaoporCompetencia As Boolean
    ''' <summary>
    ''' Restos-a-pagar flag passed to HabilitaRegimePrevidenciarioServidoresEmpregadosCLT by the
    ''' regime list and the regime check; when set, any nature present in the nature table also
    ''' enables the CLT regime from exercise 2019.
    ''' </summary>
    Dim glfEhRestosAPagar As Boolean
    ''' <summary>
    ''' Fixed lookup table built by InicializaContainerNaturezaDespesa. Each row ties one nature
    ''' code, or a retention kind when the code is empty, to one allowed regime and contribution
    ''' type; the funEhValido* methods query it with LocateWhere filters.
    ''' </summary>
    Private glfContainerNaturezaDespesa As clsContainer

    Public Function HabilitaTipoContribuicaoPrevidenciaria() As Boolean
        ' Reads the global glbExercicio rather than the locExercicio stored by Inicializa, so the
        ' year test follows the global exercise; the UF test uses the stored UF. Both operands are
        ' always evaluated because And does not short-circuit.
        Return locUFPrefeitura = "ES" And glbExercicio >= 2018
    End Function

    ''' <summary>
    ''' Depends on the UF alone. GravarAliquotaLiquidacao uses it as its gate: outside ES that
    ''' method writes nothing and reports success.
    ''' </summary>
    Public Function HabilitaRegimePrevidenciario() As Boolean
        Return locUFPrefeitura = "ES"
    End Function

    ''' <summary>
    ''' Builds the nature table row by row. Each Insert appends a new row that becomes current, and
    ''' the FieldByName assignments after it fill that row, so the assignments must stay after their
    ''' own Insert. A code repeats once per allowed regime: 31901340 has four rows (the three RPPS
    ''' regimes and RGPS_ServidoresEmpregadosCLT), so a code-plus-regime lookup succeeds only for
    ''' those four regimes.
    ''' </summary>
    Private Sub InicializaContainerNaturezaDespesa()
        glfContainerNaturezaDespesa = New clsContainer

        ' Codes are stored unmasked with eight digits, the same shape RetiraMascara returns, so
        ' lookups built from masked input such as 3.1.91.13.04 still match the stored 31911304.
        ' The formatted code and the description are kept alongside, but no filter in this class
        ' uses them.
        glfContainerNaturezaDespesa.AddField("codigoNaturezaDespesa", enuContainerDataType.datString)
        glfContainerNaturezaDespesa.AddField("codigoNaturezaDespesaFormatado", enuContainerDataType.datString)
        glfContainerNaturezaDespesa.AddField("descricaoNaturezaDespesa", enuContainerDataType.datString)
        glfContainerNaturezaDespesa.AddField("tipoRetencao", enuContainerDataType.datString)
        glfContainerNaturezaDespesa.AddField("tipoRegimePrevidenciario", enuContainerDataType.datShort)
        glfContainerNaturezaDespesa.AddField("tipoContribuicao", enuContainerDataType.datShort)

        glfContainerNaturezaDespesa.Insert()
        ' Every row up to the retention rows leaves tipoRetencao empty, which keeps them apart
        ' from the retention rows that funEhValidoTipoRegimePrevidenciarioRetencao searches by
        ' retention kind.
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31900415"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.90.04.15"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "OBRIGAÇÕES PATRONAIS"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Patronal

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31901317"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.90.13.17"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "JUROS"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Patronal

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31901340"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.90.13.40"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "ENCARGOS DE PESSOAL REQUISITADO DE OUTROS ENTES"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Patronal

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31901340"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.90.13.40"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "ENCARGOS DE PESSOAL REQUISITADO DE OUTROS ENTES"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Patronal

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31901340"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.90.13.40"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "ENCARGOS DE PESSOAL REQUISITADO DE OUTROS ENTES"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Patronal

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31901340"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.90.13.40"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "ENCARGOS DE PESSOAL REQUISITADO DE OUTROS ENTES"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Patronal

        glfContainerNaturezaDespesa.Insert()
        ' 31911399 gets only the three RPPS regimes, so funEhValidoTipoRegimePrevidenciario
        ' rejects any RGPS regime for this code.
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31911399"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.91.13.99"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "OUTRAS OBRIGAÇÕES PATRONAIS"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Patronal

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31911399"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.91.13.99"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "OUTRAS OBRIGAÇÕES PATRONAIS"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Patronal

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31911399"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.91.13.99"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "OUTRAS OBRIGAÇÕES PATRONAIS"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Patronal

        ' Service-of-third-parties natures pair RGPS_ServicosdeTerceiros with Agregador, not
        ' Patronal; funEhValidoTipoContribuicao therefore accepts 33904718 only with that pair.
        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "33904718"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.3.90.47.18"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "INSS - DIÁRIAS"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Agregador

        glfContainerNaturezaDespesa.Insert()
        ' 31901302 appears once, with RGPS_ServidoresEmpregadosCLT and Patronal, while the RPPS
        ' codes 31911301 to 31911303 below each carry exactly one RPPS regime.
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31901302"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.90.13.02"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "CONTRIBUIÇÕES PREVIDENCIÁRIAS - INSS"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Patronal

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31911301"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.91.13.01"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "CONT. PAT. RPPS S/ SEG MASSA"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Patronal

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31911302"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.91.13.02"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "CONT. PAT. RPPS C/ SEG. MASSA PLANO FINANCEIRO"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Patronal

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31911303"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.91.13.03"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "CONT. PAT. RPPS C/ SEG. MASSA PLANO PREVIDENCIÁRIO"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Patronal

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31911304"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.91.13.04"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "CONT. PARA O RPPS TAXA ADMINISTRAÇÃO"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Patronal

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31911304"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.91.13.04"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "CONT. PARA O RPPS TAXA ADMINISTRAÇÃO"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Patronal

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31911304"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.91.13.04"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "CONT. PARA O RPPS TAXA ADMINISTRAÇÃO"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Patronal

        ' The 31911313 rows carry Suplementar instead of Patronal, so funEhValidoTipoContribuicao
        ' rejects Patronal for this code under every regime listed here.
        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31911313"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.91.13.13"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "ALÍQUOTA SUPLEMENTAR DE CONTRIBUIÇÃO PREVIDENCIÁRIA"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Suplementar

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31911313"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.91.13.13"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "ALÍQUOTA SUPLEMENTAR DE CONTRIBUIÇÃO PREVIDENCIÁRIA"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Suplementar

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "31911313"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.1.91.13.13"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "ALÍQUOTA SUPLEMENTAR DE CONTRIBUIÇÃO PREVIDENCIÁRIA"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Suplementar

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = "33904717"
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = "3.3.90.47.17"
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = "CONT. PREVIDENCIÁRIA - SERVICOS DE TERCEIROS"
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Agregador

        ' From here on the rows carry a retention kind instead of a nature code.
        ' funEhValidoTipoRegimePrevidenciarioRetencao searches them by tipoRetencao and regime
        ' only, so RPPS retentions accept the three RPPS regimes.
        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = "RPPS"
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Suplementar_Servidor

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = "RPPS"
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Suplementar_Servidor

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = "RPPS"
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Suplementar_Servidor

        ' INSS retentions accept RGPS_ServicosdeTerceiros and, through the last row,
        ' RPPS_SemSegregacaoMassa; no row pairs INSS with RGPS_ServidoresEmpregadosCLT, so that
        ' combination is rejected.
        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = "INSS"
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Servidor

        glfContainerNaturezaDespesa.Insert()
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesa").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("codigoNaturezaDespesaFormatado").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("descricaoNaturezaDespesa").AsString = ""
        glfContainerNaturezaDespesa.FieldByName("tipoRetencao").AsString = "INSS"
        glfContainerNaturezaDespesa.FieldByName("tipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa
        glfContainerNaturezaDespesa.FieldByName("tipoContribuicao").AsInteger = enuTipoContribuicao_CC36.Patronal

    End Sub

    ''' <summary>
    ''' Hands out the detail container held in the field, so rows a caller adds or edits through it
    ''' are the ones GravarAliquotas later stamps and inserts.
    ''' </summary>
    Public ReadOnly Property Detalhamentos As clsContainerDB
        Get
            Return Me.glfContainerDBDetalhamento
        End Get
    End Property

    ''' <summary>
    ''' Only stores the code; it does not recompute glfHabilitaEntradaRegimePrev, which only
    ''' Empenho_HabilitarContribuicaoPrev refreshes, so HabilitaEntradaTipoRegimePrev keeps its
    ''' previous answer after this setter.
    ''' </summary>
    Public WriteOnly Property CdNaturezaDespesa As String
        Set
            Me.glfCdNaturezaDespesa = Value
        End Set
    End Property

    ''' <summary>
    ''' Takes an Int16 but stores into a Boolean field; under Option Strict Off 0 becomes False and
    ''' any other value True.
    ''' </summary>
    Public WriteOnly Property IdObrigacaoPorCompetencdia As Int16
        Set
            Me.glfIdObrigacaoporCompetencia = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by TipoRegimePrevidenciarioEhValido and ConsultaCdTipoRegimePrevidenciario on their
    ''' next call; nothing is recalculated at assignment time.
    ''' </summary>
    Public WriteOnly Property RestosAPagar As Boolean
        Set
            Me.glfEhRestosAPagar = Value
        End Set
    End Property

    ''' <summary>
    ''' Validates the arguments in order and stops at the first missing one after a message, so a
    ''' zero exercise leaves UF, UG and the detail container untouched. Only when all three are
    ''' present does it bind and empty the detail container and clear the empenho-derived state. The
    ''' constructor calls it with global values; calling it again rebinds the instance to new values
    ''' and discards any detail rows held in memory.
    ''' </summary>
    Public Sub Inicializa(ByVal parExercicio As Int16, ByVal parUF As String, ByVal parCdUgCriacao As String)

        If parExercicio = 0 Then
            supSMsgBox("Informe o Exercício.", vbExclamation)
            Exit Sub
        End If
        locExercicio = parExercicio

        ' vbNullString compares equal to an empty string with the = operator, so both a null and
        ' an empty UF stop the setup here.
        If parUF = vbNullString Then
            supSMsgBox("Informe a UF.", vbExclamation)
            Exit Sub
        End If
        locUFPrefeitura = parUF

        If parCdUgCriacao = vbNullString Then
            supSMsgBox("Informe a UG de Criação da Retenção.", vbExclamation)
            Exit Sub
        End If
        locUGCriacao = parCdUgCriacao

        ' Binds the container to the DetalhamentoRetencao table; DeleteAll then empties the
        ' in-memory data so no rows from an earlier use are written by the next
        ' GravarAliquotaLiquidacao or GravarAliquotas.
        glfContainerDBDetalhamento.Inicializar("DetalhamentoRetencao", enuBancoFinanceira.cn, TipoParametro.tpOption512)
        glfContainerDBDetalhamento.Data.DeleteAll()

        glfHabilitaEntradaRegimePrev = False
        ' Clearing the nature code makes HabilitaEntradaTipoRegimePrev report a failed consult
        ' until a new nature is loaded.
        glfCdNaturezaDespesa = vbNullString
    End Sub

    ''' <summary>
    ''' Checks a retention account: outside ES it is accepted at once; in ES it must exist in the
    ''' plan for the creation UG on the vigência date, have a level, and its level must fit the
    ''' retention type. Type 2 needs 2.1.8.8.x.01.01 or 2.2.8.8.1.01.01, type 1 needs
    ''' 2.1.8.8.1.01.02 or 2.2.8.8.1.01.02, and any other type must avoid those four levels. Each
    ''' failure shows a message and returns False.
    ''' </summary>
    Public Function ContaContabilRetencoes(ByVal parIdTipo As Short,
                                           ByVal parcdContaContabil As Integer,
                                           ByVal parDtVigencia As Date) As Boolean

        Dim lcl_TxtWhere As String = ""
        Dim locNivel As String = ""
        Dim ContainerPlano As New SULibrary.clsContainer
        Dim nrCampos As Object = vbNullString

        Try

            ' Inside ES the result starts False, so every Exit Function below, and the Catch,
            ' reports rejection; only the last step sets True.
            If Not locUFPrefeitura = "ES" Then
                ContaContabilRetencoes = True
                Exit Function
            Else
                ContaContabilRetencoes = False
            End If

            ' Val turns the account number into a numeric literal for the filter. The UG list from
            ' funRetornaUnidadeGestoraDet goes into an IN clause, and UG 9999 is accepted next to
            ' it.
            lcl_TxtWhere = "PCO.cdContaContabil = " & Val(parcdContaContabil)
            lcl_TxtWhere = lcl_TxtWhere & " AND (cdUGVinculada IN (" & funRetornaUnidadeGestoraDet() & ")" & " OR cdUGVinculada = 9999)"
            lcl_TxtWhere = lcl_TxtWhere & " AND cdUnidadeGestora = " & Val(locUGCriacao)

            ' Loads the type, system, linked UG and situation columns of the matching plan rows
            ' into ContainerPlano; only whether a row exists is used afterwards.
            sugCarregaCamposPlano("PCO.idTipoConta, PCO.idSistemaConta,PCO.cdUGVinculada, PCO.idSituacao", parDtVigencia, lcl_TxtWhere, ContainerPlano)

            ' EOF right after the load means no plan row matched the account, UG and vigência date
            ' together.
            If ContainerPlano.EOF Then
                supSMsgBox("Conta Contábil não cadastrada.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                ContainerPlano = Nothing
                Exit Function
            End If

            ' The level is looked up by account number alone, independent of the UG filter applied
            ' above.
            locNivel = fugRetornaNivelContaContabil(parcdContaContabil)

            If locNivel = vbNullString Then
                supSMsgBox("Nível Contabil não informado.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                ContainerPlano = Nothing
                Exit Function
            End If

            ' Strips the mask so the comparisons below work on bare digits; the messages show the
            ' same levels with dots, e.g. 2.1.8.8.1.01.02 is compared as 218810102 through its
            ' first nine characters.
            locNivel = supTiraMascara(locNivel, nrCampos)

            Dim nivelPlanoContas18 As String = ""

            If glbExercicio < 2019 Then
                nivelPlanoContas18 = "2.1.8.8.1.01.01"
            Else
                nivelPlanoContas18 = "2.1.8.8.2.01.01"
            End If

            ' Example: type 2 with level 2.2.8.8.1.01.01 yields 228810101, which equals the second
            ' allowed prefix, so no message; with 2.1.8.8.1.01.02 it yields 218810102, matches
            ' neither prefix and the account is rejected.
            If parIdTipo = 2 Then
                If Mid(locNivel, 1, 9) <> supTiraMascara(nivelPlanoContas18, nrCampos) And
                    Mid(locNivel, 1, 9) <> "228810101" Then

                    supSMsgBox("O tipo informado aceita apenas contas contábeis vinculadas aos níveis " & nivelPlanoContas18 & " e 2.2.8.8.1.01.01.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                    ContainerPlano = Nothing
                    Exit Function
                End If
            ElseIf (parIdTipo = 1) Then
                ' Type 1 mirrors type 2 on the ...01.02 levels, which is also how
                ' funEhValidoTipoRegimePrevidenciarioRetencao pairs retention type 1 with INSS and
                ' type 2 with RPPS.
                If Mid(locNivel, 1, 9) <> "218810102" And Mid(locNivel, 1, 9) <> "228810102" Then

                    supSMsgBox("O tipo informado aceita apenas contas contábeis vinculadas aos níveis 2.1.8.8.1.01.02 e 2.2.8.8.1.01.02.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                    ContainerPlano = Nothing
                    Exit Function
                End If
            ElseIf InLng(Mid(locNivel, 1, 9),
                         "218810102,228810102," & supTiraMascara(nivelPlanoContas18, nrCampos) & ",228810101") Then
                ' For any other type, the ninth digit of the matched prefix picks the message:
                ' prefixes ending in 1 (the ...01.01 levels) are reported as RPPS-only and those
                ' ending in 2 as INSS-only; e.g. 228810102 gives the INSS message.
                If Mid(locNivel, 9, 1) = "1" Then
                    supSMsgBox("Conta contábil é válida apenas para o tipo RPPS.", vbExclamation)
                Else
                    supSMsgBox("Conta contábil é válida apenas para o tipo INSS.", vbExclamation)
                End If
                ContainerPlano = Nothing
                Exit Function
            End If

            ContainerPlano = Nothing
            ContaContabilRetencoes = True

        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns the comma-separated UG codes placed inside the IN clause of ContaContabilRetencoes.
    ''' When glbTipoInstituicao is 1 it takes every UG with idFormaContabilizacao 1 and a code below
    ''' 9998; otherwise only the creation UG. For UGs 1, 2 and 5 the caller's filter reads IN
    ''' (1,2,5).
    ''' </summary>
    Private Function funRetornaUnidadeGestoraDet() As String
        Dim sqlProcura As String = ""
        Dim ContainerUG As New clsContainer
        Try
            If glbTipoInstituicao = 1 Then
                sqlProcura = "Select cdUnidadeGestora From UnidadeGestora Where idFormaContabilizacao = 1 AND cdUnidadeGestora < 9998"
            Else
                sqlProcura = "Select cdUnidadeGestora From UnidadeGestora Where cdUnidadeGestora = " & Val(locUGCriacao)
            End If
            ' CarregaSQL fills ContainerUG with the result rows; the Join on the single column
            ' builds the list without a loop.
            CarregaSQL(sqlProcura, ContainerUG)
            funRetornaUnidadeGestoraDet = ContainerUG.FieldByName("cdUnidadeGestora").Join(",")
            ContainerUG = Nothing

        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Depends only on the stored exercise, not on the UF. Declared without a return type, so under
    ''' Option Strict Off it returns an Object holding a Boolean.
    ''' </summary>
    Public Function HabilitaRateioControleRet()
        If locExercicio >= 2017 Then
            HabilitaRateioControleRet = True
        Else
            HabilitaRateioControleRet = False
        End If
    End Function

    ''' <summary>
    ''' Looks up an empenho by UG, emission year and number, takes its nature code, and from it
    ''' computes both the return value (whether the contribution type field is enabled) and
    ''' glfHabilitaEntradaRegimePrev. The nature field is cleared first so that a failed lookup
    ''' leaves it empty for HabilitaEntradaTipoRegimePrev to report. Declared without a type, it
    ''' returns Object, Nothing when the query cannot be opened.
    ''' </summary>
    Function Empenho_HabilitarContribuicaoPrev(ByVal parCdUnidadeGestora As Int16, ByVal parDtAnoEmissao As Int16, ByVal parnrEmpenho As String)
        Try
            glfCdNaturezaDespesa = vbNullString
            ' The join takes the secondary despesa when cdDespesaSecundaria is above zero,
            ' otherwise the primary one, always within the empenho's own UG. The rows land in the
            ' shared glbSnapShot recordset read below.
            If Not supCreateRecordset("SELECT cdNaturezaDespesa, cdCategoriaRestos  " &
                                   " FROM EMPENHO EMP" &
                                   " LEFT JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa " &
                                   "   ON Despesa.cdDespesa = CASE WHEN EMP.cdDespesaSecundaria > 0" &
                                   "                                THEN EMP.cdDespesaSecundaria" &
                                   "                            ELSE EMP.cdDespesa" &
                                   "                           END " &
                                   "         AND Despesa.cdUnidadeGestora = EMP.cdUnidadeGestora " &
                                   " WHERE EMP.cdUnidadeGestora = " & parCdUnidadeGestora &
                                   " AND EMP.dtAnoEmissao = " & parDtAnoEmissao &
                                   " AND EMP.nrEmpenho = " & funSQLAjustaString(parnrEmpenho),
                                   0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function

            ' glfHabilitaEntradaRegimePrev is reset before the nature is read so that an exception
            ' further down leaves it False rather than the previous empenho's value.
            If Not glbSnapShot.EOF Then
                glfHabilitaEntradaRegimePrev = False
                ' An empenho issued before the current global exercise is treated as restos and
                ' its nature comes from cdCategoriaRestos. Example: with glbExercicio 2020, an
                ' empenho issued in 2019 reads cdCategoriaRestos and one issued in 2020 reads
                ' cdNaturezaDespesa.
                If parDtAnoEmissao < glbExercicio Then
                    glfCdNaturezaDespesa = glbSnapShot("cdCategoriaRestos").Value
                Else
                    glfCdNaturezaDespesa = glbSnapShot("cdNaturezaDespesa").Value
                End If
                Empenho_HabilitarContribuicaoPrev = HabilitaContribuicaoPrevidenciaria(glfCdNaturezaDespesa)
                ' Uses the one-argument form of HabilitaTelaRegimePrevidenciario, so the restos
                ' fallback of the CLT check is not applied here even for earlier-year empenhos.
                glfHabilitaEntradaRegimePrev = HabilitaTelaRegimePrevidenciario(glfCdNaturezaDespesa)
            Else
                ' Raising inside the Try sends control straight to the Catch, which shows this
                ' text through supRetornaErroTraduzido.
                Err.Raise(99999, "Detalhamento de Contribuições", "Falha ao consultar empenho.")
            End If
            glbSnapShot.Close()

        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Decides whether the contribution type field is enabled for an unmasked nature code, in three
    ''' tiers: never outside ES or before exercise 2017; in 2017 and 2018 only codes in the first
    ''' list; from 2019 also codes in the second list and any code starting with 32 or 46. Only the
    ''' first eight characters of the argument are used.
    ''' </summary>
    Function HabilitaContribuicaoPrevidenciaria(ByVal parcdNaturezaDespesa As String) As Boolean
        ' parcdNaturezaDespesa não possui mascara.
        Dim catNatureza As String = Mid(parcdNaturezaDespesa, 1, 8) & "|"
        Dim lcl_RetWhere1 As String = ""
        Dim lcl_RetWhere2 As String = ""

        ' Every entry in both lists ends with "|", including the last one, so a code at the end of
        ' a list matches the same way as one in the middle.
        lcl_RetWhere1 = "31911301|31911303|31911302|31901302|31911304|31911313|31900415|31901317|31901340|31911399|31909205|31909206|31909234|"
        'conforme documentação aprovada para o exercício 2018, deve habilitar o campo Tipo de Contribuição Previdenciária para todas as contas de despesa e restos a pagar com as naturezas de despesa 46 e 32
        lcl_RetWhere2 = "31901308|31911308|31911310|31911311|31911312|31911320|31911321|31911322|31911323|"

        ' OrElse stops at the first true condition, so for any UF other than ES the exercise is
        ' not even compared.
        If locUFPrefeitura <> "ES" OrElse locExercicio < 2017 Then
            HabilitaContribuicaoPrevidenciaria = False
        ElseIf locExercicio <= 2018 Then
            ' InStr returns the match position; under Option Strict Off any non-zero position
            ' converts to True and 0 to False.
            HabilitaContribuicaoPrevidenciaria = InStr(lcl_RetWhere1, catNatureza)
        Else
            ' The positions are converted before OrElse is applied, so the first list found ends
            ' the evaluation. The 32 and 46 prefixes are read from the code with its "|" appended,
            ' which does not change its first two characters.
            HabilitaContribuicaoPrevidenciaria = InStr(lcl_RetWhere1, catNatureza) OrElse
                                                 InStr(lcl_RetWhere2, catNatureza) OrElse
                                                Mid(catNatureza, 1, 2) = "32" OrElse
                                                Mid(catNatureza, 1, 2) = "46"
        End If

    End Function

    ''' <summary>
    ''' Shorthand for the two-argument form with the restos flag off.
    ''' </summary>
    Function HabilitaTelaRegimePrevidenciario(ByVal parcdNaturezaDespesa As String) As Boolean
        Return HabilitaTelaRegimePrevidenciario(parcdNaturezaDespesa, False)
    End Function


    ''' <summary>
    ''' Enables the regime input in ES from exercise 2017 for four fixed codes, or whenever the CLT
    ''' regime check accepts the code. Example: 3.1.91.13.04 unmasks to 31911304 and enables
    ''' directly; 3.1.90.13.40 becomes 31901340 and enables through the CLT check. And and Or
    ''' evaluate every operand, so the CLT check runs even when a fixed code already matched.
    ''' </summary>
    Function HabilitaTelaRegimePrevidenciario(ByVal parcdNaturezaDespesa As String, ByVal parRestosAPagar As Boolean) As Boolean
        Dim lcl_cdNaturezaDespesa As String

        lcl_cdNaturezaDespesa = RetiraMascara(parcdNaturezaDespesa)

        HabilitaTelaRegimePrevidenciario =
                                     locUFPrefeitura = "ES" And
                                     locExercicio >= 2017 And
                                     (lcl_cdNaturezaDespesa = "31911304" Or
                                     lcl_cdNaturezaDespesa = "31911313" Or
                                     lcl_cdNaturezaDespesa = "31911399" Or
                                     lcl_cdNaturezaDespesa = "31909205" Or
                                     HabilitaRegimePrevidenciarioServidoresEmpregadosCLT(parcdNaturezaDespesa, parRestosAPagar)
                                     )
    End Function

    ''' <summary>
    ''' Accepts RGPS_ServidoresEmpregadosCLT in ES from stored exercise 2017 for 31901340, 31909205,
    ''' 31909206 and 31909234, and from global exercise 2019 also for any code starting with 32 or
    ''' 46. If that fails and the caller marks restos a pagar, it retries: from stored exercise 2019
    ''' any code present in the nature table passes. Example: restos with 31911301 in 2019 is in
    ''' none of the lists but is in the table, so it passes.
    ''' </summary>
    Function HabilitaRegimePrevidenciarioServidoresEmpregadosCLT(ByVal parcdNaturezaDespesa As String, ByVal parRestosAPagar As Boolean) As Boolean
        Dim lcl_cdNaturezaDespesa As String

        ' Unmasked once here so each comparison below sees a plain eight-digit code whatever form
        ' the caller passed.
        lcl_cdNaturezaDespesa = RetiraMascara(parcdNaturezaDespesa)

        HabilitaRegimePrevidenciarioServidoresEmpregadosCLT =
            locUFPrefeitura = "ES" And
            locExercicio >= 2017 And
            (lcl_cdNaturezaDespesa = "31901340" Or
             lcl_cdNaturezaDespesa = "31909205" Or
             lcl_cdNaturezaDespesa = "31909206" Or
             lcl_cdNaturezaDespesa = "31909234" Or
             (glbExercicio >= 2019 And (Mid(lcl_cdNaturezaDespesa, 1, 2) = "32" Or
                                Mid(lcl_cdNaturezaDespesa, 1, 2) = "46")
             )
            )

        ' The fallback passes the original argument; funEhValidoNaturezaDespesa removes the mask
        ' itself before searching the table.
        If Not HabilitaRegimePrevidenciarioServidoresEmpregadosCLT Then
            If parRestosAPagar Then
                HabilitaRegimePrevidenciarioServidoresEmpregadosCLT = locUFPrefeitura = "ES" _
                                                                      AndAlso locExercicio >= 2019 _
                                                                      AndAlso funEhValidoNaturezaDespesa(parcdNaturezaDespesa)
            End If
        End If

    End Function

    ''' <summary>
    ''' Shorthand for the two-argument form with the restos flag off, as used where no restos
    ''' context exists.
    ''' </summary>
    Function HabilitaRegimePrevidenciarioServidoresEmpregadosCLT(ByVal parcdNaturezaDespesa As String) As Boolean
        Return HabilitaRegimePrevidenciarioServidoresEmpregadosCLT(parcdNaturezaDespesa, False)
    End Function

    ''' <summary>
    ''' Proposes a default regime for a nature code. Eight fixed codes map directly. Codes outside
    ''' the 319113 and 319013 groups, the 319092xx trio, 31900415 and the 32 and 46 prefixes default
    ''' to RGPS_ServicosdeTerceiros. From global exercise 2019 nine more codes map to RPPS regimes.
    ''' Any other case, and any exception, leaves the function without a Return, so the enum's zero
    ''' value comes back.
    ''' </summary>
    Public Function funRetornaidRegimePrevidenciario(ByVal parcdCategoriaDespesa As String) As enuTipoRegimePrevidenciario_CC36
        Dim catNatureza As String = ""
        Dim varNrParametro As Object = vbNullString

        Try
            ' varNrParametro is passed along to supTiraMascara; its value is not read afterwards
            ' in this method.
            catNatureza = supTiraMascara(parcdCategoriaDespesa, varNrParametro)

            ' Example: 3.3.90.39.00 unmasks to 33903900, matches no case, lies outside every
            ' excluded group and gets RGPS_ServicosdeTerceiros; 31911399 lies in 319113, matches
            ' neither 2019 list and falls through with no value.
            Select Case Mid(catNatureza, 1, 8)
                Case "31911301"
                    Return enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa
                Case "31911303"
                    Return enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP
                Case "31911302"
                    Return enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF
                Case "31901302"
                    Return enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT
                Case "31900415"
                    Return enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT
                Case "31901317"
                    Return enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT
                Case "33904717"
                    Return enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros
                Case "33904718"
                    Return enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros
                Case Else
                    ' The excluded groups are the natures other methods treat as RPPS or CLT, so
                    ' they never receive the third-party default; the remaining natures do.
                    If Mid(catNatureza, 1, 6) <> "319113" And Mid(catNatureza, 1, 6) <> "319013" And
                       Mid(catNatureza, 1, 8) <> "31900415" And Mid(catNatureza, 1, 8) <> "31909205" And
                       Mid(catNatureza, 1, 8) <> "31909206" And Mid(catNatureza, 1, 8) <> "31909234" And
                       Mid(catNatureza, 1, 2) <> "32" And Mid(catNatureza, 1, 2) <> "46" Then

                        Return enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros

                    Else
                        ' The nested Select has no Case Else, so a code from the excluded groups
                        ' that is missing from both lists returns the zero value of the enum, as
                        ' does every such code before 2019.
                        If glbExercicio >= 2019 Then
                            Select Case (Mid(catNatureza, 1, 8))
                                Case "31901308", "31911308", "31911310", "31911320", "31911321"
                                    Return enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa
                                Case "31911311", "31911312", "31911322", "31911323"
                                    Return enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF
                            End Select
                        End If
                    End If
            End Select

        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' True when the nature table has a row with this unmasked code and regime. Example:
    ''' 3.1.91.13.99 with RPPS_ComSegregacaoMassaPlanoF finds a row; with
    ''' RGPS_ServidoresEmpregadosCLT it does not, since 31911399 only has RPPS rows.
    ''' </summary>
    Public Function funEhValidoTipoRegimePrevidenciario(ByVal parcdCategoriaDespesa As String, ByVal parTipoRegimePrevidenciario As Int16) As Boolean
        Dim catNatureza As String = RetiraMascara(parcdCategoriaDespesa)
        Dim lcl_RetWhere As String = "codigoNaturezaDespesa = '" & catNatureza & "' AND " &
                        "tipoRegimePrevidenciario = " & parTipoRegimePrevidenciario

        ' The filter is built by concatenation, so the code is quoted as text and the regime is
        ' written as a number, matching the string and short field types of the table.
        funEhValidoTipoRegimePrevidenciario = glfContainerNaturezaDespesa.LocateWhere(lcl_RetWhere, True)
    End Function

    ''' <summary>
    ''' Checks only that the code appears in the table, for any regime; the restos fallback of the
    ''' CLT check relies on it.
    ''' </summary>
    Public Function funEhValidoNaturezaDespesa(ByVal parcdCategoriaDespesa As String) As Boolean
        Dim catNatureza As String = RetiraMascara(parcdCategoriaDespesa)
        Dim lcl_RetWhere As String = "codigoNaturezaDespesa = '" & catNatureza & "'"

        funEhValidoNaturezaDespesa = glfContainerNaturezaDespesa.LocateWhere(lcl_RetWhere, True)
    End Function

    ''' <summary>
    ''' Requires the exact code, regime and contribution triple. Example: 31911313 with
    ''' RPPS_SemSegregacaoMassa and Suplementar matches a row; the same code and regime with
    ''' Patronal does not.
    ''' </summary>
    Public Function funEhValidoTipoContribuicao(ByVal parcdCategoriaDespesa As String, ByVal parTipoRegimePrevidenciario As Int16, parTipoContribuicao As Int16) As Boolean
        Dim catNatureza As String = RetiraMascara(parcdCategoriaDespesa)
        Dim lcl_RetWhere As String = "codigoNaturezaDespesa = '" & catNatureza & "' AND " &
                        "tipoRegimePrevidenciario = " & parTipoRegimePrevidenciario & " AND " &
                        "tipoContribuicao = " & parTipoContribuicao

        funEhValidoTipoContribuicao = glfContainerNaturezaDespesa.LocateWhere(lcl_RetWhere, True)
    End Function

    ''' <summary>
    ''' Maps the retention type of the account to a retention kind (2 to RPPS, 1 to INSS) and checks
    ''' the regime against the retention rows of the nature table. An account with no retention, or
    ''' with another type, gets an empty kind and is accepted without a lookup.
    ''' </summary>
    Public Function funEhValidoTipoRegimePrevidenciarioRetencao(ByVal parcdContaContabil As Integer, ByVal parCdUnidadeGestora As Integer, ByVal parTipoRegimePrevidenciario As Int16) As Boolean
        Dim tipoRetencao As String = ""
        funEhValidoTipoRegimePrevidenciarioRetencao = False

        ' funRetornaTipoRetencao is called once for the first test and, when it does not return 2,
        ' again for the second; each call runs its own query.
        If funRetornaTipoRetencao(parcdContaContabil, parCdUnidadeGestora) = 2 Then
            tipoRetencao = "RPPS"
        ElseIf funRetornaTipoRetencao(parcdContaContabil, parCdUnidadeGestora) = 1 Then
            tipoRetencao = "INSS"
        End If

        ' Example: an INSS account with RGPS_ServicosdeTerceiros finds a matching row and returns
        ' True; the same account with RPPS_ComSegregacaoMassaPlanoP finds no INSS row and returns
        ' False.
        If tipoRetencao <> "" Then
            Dim lcl_RetWhere As String = "tipoRetencao = '" & tipoRetencao & "' AND " &
                            "tipoRegimePrevidenciario = " & parTipoRegimePrevidenciario

            funEhValidoTipoRegimePrevidenciarioRetencao = glfContainerNaturezaDespesa.LocateWhere(lcl_RetWhere, True)
        Else
            funEhValidoTipoRegimePrevidenciarioRetencao = True
        End If
    End Function

    ''' <summary>
    ''' Proposes a contribution type code. In ES from global exercise 2018 with a retention given,
    ''' it comes from the retention registry, falling back to the nature prefix. Otherwise it is
    ''' derived from the nature and, for some natures, from the level of the obligation account;
    ''' later steps overwrite earlier ones, so the 2019 list has the final word. It reads the global
    ''' UF and exercise, not the values stored by Inicializa, and returns 0 when nothing applies.
    ''' </summary>
    Public Function funRetornaTipoContribuicao(ByVal parcdCategoriaDespesa As String,
                                               Optional ByVal parRegimePrevidenciario As enuTipoRegimePrevidenciario_CC36 = Nothing,
                                               Optional ByVal parRetencao As Integer = 0,
                                               Optional ByVal parUnidadeGestora As Int16 = 0,
                                               Optional ByVal parCdContaContabil As Integer = 0) As enuTipoContribuicao_CC36

        Dim catNatureza As String = ""
        Dim varNrParametro As Object = vbNullString
        Dim tipoContribuicao As Int16 = 0

        ' The registry path needs all three conditions; a retention of 0 always takes the
        ' nature-based path below, even in ES.
        If glbUFPrefeitura = "ES" And glbExercicio >= 2018 And parRetencao > 0 Then
            tipoContribuicao = ObterTipoContribucaoCadastroRetencao(parRetencao, parUnidadeGestora)

            ' A retention with no linked type yields 0 from the registry, so the nature prefix
            ' decides: 3.1.91.13.xx gives 1, 3.1.90.13.xx gives 4, and anything else stays 0.
            If tipoContribuicao = 0 Then
                catNatureza = supTiraMascara(parcdCategoriaDespesa, varNrParametro)
                Select Case Mid(catNatureza, 1, 6)
                    Case "319113"
                        tipoContribuicao = 1
                    Case "319013"
                        tipoContribuicao = 4
                End Select
            End If
        Else
            catNatureza = supTiraMascara(parcdCategoriaDespesa, varNrParametro)
            ' For 32 and 46 natures the level of the obligation account decides: the three listed
            ' nine-digit prefixes give 1, every other level gives 4.
            If Mid(catNatureza, 1, 2) = "32" Or
               Mid(catNatureza, 1, 2) = "46" Then
                Dim contaContabil As String = fugRetornaNivelContaContabil(parCdContaContabil)
                contaContabil = supTiraMascara(contaContabil, varNrParametro)

                Select Case Mid(contaContabil, 1, 9)
                    Case "211440600", "211450600", "221420200"
                        tipoContribuicao = 1
                    Case Else
                        tipoContribuicao = 4
                End Select
            End If

            ' Runs after the 32 and 46 block; its listed codes and its prefix branches never start
            ' with 32 or 46, so it does not overwrite that result.
            Select Case Mid(catNatureza, 1, 8)
                Case "31909205", "31909206", "31909234"
                    Dim contaContabil As String = fugRetornaNivelContaContabil(parCdContaContabil)
                    contaContabil = supTiraMascara(contaContabil, varNrParametro)

                    ' Example: nature 31909205 with an account at level 2.1.1.4.3.01.01, unmasked
                    ' to 211430101, gives 4; any other level gives 1.
                    If Mid(contaContabil, 1, 9) = "211430101" Then
                        tipoContribuicao = 4
                    Else
                        tipoContribuicao = 1
                    End If

                Case "31911313"
                    tipoContribuicao = 2
                Case "31911399"
                    tipoContribuicao = 1
                Case "31900415"
                    tipoContribuicao = 4
                Case "31901317"
                    tipoContribuicao = 4
                Case "31901340"
                    ' For 31901340 the regime passed by the caller decides:
                    ' RGPS_ServidoresEmpregadosCLT gives 4, any other regime, including the
                    ' omitted default, gives 1.
                    tipoContribuicao = If(parRegimePrevidenciario = enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT, 4, 1)
                Case Else
                    ' The 319113 and 319013 prefixes apply only to codes not listed above, so
                    ' 31911313 keeps 2 and 31911399 keeps 1 from their own cases.
                    If Mid(catNatureza, 1, 6) = "319113" Then
                        tipoContribuicao = 1
                    ElseIf Mid(catNatureza, 1, 6) = "319013" Then
                        tipoContribuicao = 4
                    End If
            End Select

            ' From 2019 these codes override the earlier result: 31911320 first gets 1 from the
            ' 319113 prefix and ends with 2.
            If glbExercicio >= 2019 Then
                Select Case (Mid(catNatureza, 1, 8))
                    Case "31901308", "31911308", "31911310", "31911311", "31911312"
                        tipoContribuicao = 1
                    Case "31911320", "31911321", "31911322", "31911323"
                        tipoContribuicao = 2
                End Select
            End If
        End If

        Return tipoContribuicao
    End Function

    ''' <summary>
    ''' Reads the contribution type code linked to a retention, with the retention UG resolved by a
    ''' database function from the given UG and the global exercise. Returns 0 when no row is found;
    ''' when the query cannot be run the function result is never assigned and the Int16 default 0
    ''' comes back.
    ''' </summary>
    Private Function ObterTipoContribucaoCadastroRetencao(parRetencao As Integer, parUnidadeGestora As Int16) As Int16
        Dim sql As String = "SELECT CP.CODIGO AS CODIGO "
        Dim sqlWhere As String = ""
        Dim rc As VBLibrary.DAORecordset
        Dim retorno As Int16 = 0

        sql = sql & " FROM DATAVIEW_PPARETENCAO_TODA_SITUACAO RET "
        ' glbPrefixoPPA is prepended to the database name so the join reaches the contribution
        ' type table in the PPA database.
        sql = sql & " INNER JOIN " & glbPrefixoPPA & "ppa.DBO.TIPO_CONTRIBUICAO_PREVIDENCIARIA CP ON CP.ID = RET.ID_TIPO_CONTRIBUICAO_PREVIDENCIARIA "

        sqlWhere = " WHERE cdRetencao = " & parRetencao
        sqlWhere = sqlWhere & "   AND cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(" & parUnidadeGestora & "," & glbExercicio & ") "

        sql = sql & sqlWhere

        If supConsultaSQL(sql, TipoParametro.tpOption512, glbDatabaseMvtoODBC, rc) Then
            If Not rc.EOF Then
                ' Only the first returned row is read; the Codigo column comes from the CP.CODIGO
                ' alias in the select list.
                retorno = rc("Codigo").Value

            End If
            ObterTipoContribucaoCadastroRetencao = retorno
        End If
    End Function

    ''' <summary>
    ''' Depends on the stored UF and exercise only, with the same 2017 threshold as
    ''' HabilitaTelaRegimePrevidenciario.
    ''' </summary>
    Public Function UsaDetalhamentoAliquota() As Boolean
        UsaDetalhamentoAliquota = locUFPrefeitura = "ES" And locExercicio >= 2017
    End Function

    Private Function RetornaNivelContabilRegras(ByVal parNivelContabil As String) As String
        Dim nivelContabilRegras As String = ""
        Dim ContaContabil As String = ""
        Dim Nivel As String = ""

        Try

            ' The six-level form is computed first as the default, and the checks below replace it
            ' only for the listed cases.
            nivelContabilRegras = fugRetornaCdNivelContabilAteNivel(parNivelContabil, enuNivelContabil.seisNiveis, False)

            Nivel = fugRetornaCdNivelContabilAteNivel(parNivelContabil, enuNivelContabil.quatroNiveis, False)
            ' Comparing the four-level form with dots matches how
            ' fugRetornaCdNivelContabilAteNivel returns levels here, e.g. 2.1.8.8.1.01.01 cut at
            ' four levels is 2.1.8.8.
            If Nivel = "2.1.8.8" Or Nivel = "2.2.8.8" Then
                nivelContabilRegras = fugRetornaCdNivelContabilAteNivel(parNivelContabil, enuNivelContabil.setesNiveis, False)
            Else
                ContaContabil = fugRetornaCdNivelContabilAteNivel(parNivelContabil, enuNivelContabil.setesNiveis, False)
                ' Only these accounts keep their seventh level; the rule table holds seven-level
                ' rows for them, so cutting them at six would find no rule.
                If ContaContabil = "2.1.1.4.3.01.01" Or
                    ContaContabil = "2.1.1.4.3.01.02" Or
                    ContaContabil = "2.2.1.4.3.01.01" Or
                    ContaContabil = "2.1.1.4.3.01.03" Or
                    ContaContabil = "2.1.1.4.4.03.01" Or
                    ContaContabil = "2.1.1.4.5.03.01" Or
                    ContaContabil = "2.1.1.4.1.01.02" Or
                    ContaContabil = "2.2.1.4.3.01.01" Then

                    nivelContabilRegras = fugRetornaCdNivelContabilAteNivel(parNivelContabil, enuNivelContabil.setesNiveis, False)
                End If
            End If

            Return nivelContabilRegras

        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' True unless the rule table lacks the exact level, regime and contribution triple. Example:
    ''' 2.1.1.4.2.01.05 reduces to 2.1.1.4.2.01, which accepts the three RPPS regimes with Patronal
    ''' or Suplementar only, so Servidor is rejected. An exception shows a message and the result
    ''' stays True.
    ''' </summary>
    Public Function ValidaRegrasTCE(ByVal parNivelContabil As String,
                                    ByVal parcdTipoRegimePrevidenciario As Int16,
                                    ByVal parcdTipoContribuicaoPrevidenciaria As Int16) As Boolean

        Dim nivelContabilRegras As String = ""

        ValidaRegrasTCE = True

        Try
            nivelContabilRegras = RetornaNivelContabilRegras(parNivelContabil)

            ' Must run before the lookup so the table exists on the first call; later calls return
            ' immediately because the table already has rows.
            InicializaRegras()

            ' The level is quoted as text and the two codes are written as numbers, matching the
            ' string and short fields defined by InicializaRegras.
            If Not locRegras.LocateWhere("cdNivelContabil = '" & nivelContabilRegras & "' AND " &
                                 "cdTipoRegimePrevidenciario = " & parcdTipoRegimePrevidenciario & " AND " &
                                 "cdTipoContribuicaoPrevidenciaria = " & parcdTipoContribuicaoPrevidenciaria,
                                 True) Then ValidaRegrasTCE = False

        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Matches level and regime with any contribution type. Unlike the other two rule checks it has
    ''' no Try, so errors from the level lookup or the table reach the caller.
    ''' </summary>
    Public Function ValidaRegrasTCE_RegimePrevidenciario(ByVal parNivelContabil As String, ByVal parcdTipoRegimePrevidenciario As Int16) As Boolean
        Dim nivelContabilRegras As String = ""

        nivelContabilRegras = RetornaNivelContabilRegras(parNivelContabil)

        ValidaRegrasTCE_RegimePrevidenciario = True

        InicializaRegras()

        ' Example: level 2.1.8.8.1.01.02 with RGPS_ServicosdeTerceiros finds a row, while
        ' 2.1.1.4.2.01 with the same regime does not.
        If Not locRegras.LocateWhere("cdNivelContabil = '" & nivelContabilRegras & "' AND " &
                             "cdTipoRegimePrevidenciario = " & parcdTipoRegimePrevidenciario,
                             True) Then ValidaRegrasTCE_RegimePrevidenciario = False

    End Function

    ''' <summary>
    ''' Matches level and contribution type with any regime; the result starts True and an exception
    ''' shows a message and keeps it True.
    ''' </summary>
    Public Function ValidaRegrasTCE_TipoContribuicao(ByVal parNivelContabil As String, ByVal parcdTipoContribuicaoPrevidenciaria As Int16) As Boolean

        Dim nivelContabilRegras As String = ""

        Try
            ValidaRegrasTCE_TipoContribuicao = True
            InicializaRegras()

            nivelContabilRegras = RetornaNivelContabilRegras(parNivelContabil)

            ' Example: 3.1.2.2.3.01 with Agregador finds a row; 2.1.1.4.2.01 with Agregador does
            ' not, since that level only has Patronal and Suplementar rows.
            If Not locRegras.LocateWhere("cdNivelContabil = '" & nivelContabilRegras & "' AND " &
                                 "cdTipoContribuicaoPrevidenciaria = " & parcdTipoContribuicaoPrevidenciaria,
                                 True) Then ValidaRegrasTCE_TipoContribuicao = False

        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    Public Function RegimePrevidenciarioObrigatorio(ByVal parcdTipoRegimePrevidenciario As Int16) As Boolean
        ' Every regime except RGPS_ServicosdeTerceiros is treated as requiring the field.
        RegimePrevidenciarioObrigatorio = (parcdTipoRegimePrevidenciario <> enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros)
    End Function

    ''' <summary>
    ''' Appends one rule row to the table. Rows added this way before the first rule check leave
    ''' Count above zero, so InicializaRegras would then skip defining its fields and inserting the
    ''' built-in rules.
    ''' </summary>
    Public Function InsereRegrasTCE(ByVal parNivelContabil As String, ByVal parcdTipoRegimePrevidenciario As Int16, ByVal parcdTipoContribuicaoPrevidenciaria As Int16) As Boolean
        locRegras.Insert()
        locRegras.FieldByName("cdNivelContabil").AsString = parNivelContabil
        locRegras.FieldByName("cdTipoRegimePrevidenciario").AsInteger = parcdTipoRegimePrevidenciario
        locRegras.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = parcdTipoContribuicaoPrevidenciaria
    End Function

    ''' <summary>
    ''' Defines the three rule fields and inserts every allowed triple; the Count guard makes later
    ''' calls return at once. The inserted levels use the same dotted form as
    ''' RetornaNivelContabilRegras, so lookups compare like with like.
    ''' </summary>
    Private Sub InicializaRegras()
        Try
            'Se já iniciado não refaça
            If (locRegras.Count > 0) Then
                Exit Sub
            End If

            locRegras.AddField("CdNivelContabil", enuContainerDataType.datString)
            locRegras.AddField("cdTipoRegimePrevidenciario", enuContainerDataType.datShort)
            locRegras.AddField("cdTipoContribuicaoPrevidenciaria", enuContainerDataType.datShort)

            ' 2.1.1.4.2.01 and 2.2.1.4.2.01 allow only Patronal and Suplementar, each with the
            ' three RPPS regimes.
            InsereRegrasTCE("2.1.1.4.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.4.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.4.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.4.3.01.01", enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT, enuTipoContribuicao_CC36.Agregador)
            InsereRegrasTCE("2.2.1.4.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.2.1.4.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.2.1.4.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.2.1.4.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.2.1.4.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.2.1.4.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Suplementar)

            Dim catNatureza As String = ""

            ' catNatureza holds a single level digit here, not a nature code: 1 before 2019 and 2
            ' from 2019, giving 2.1.8.8.1.01.01 or 2.1.8.8.2.01.01, the same switch
            ' ContaContabilRetencoes applies. The 2.2.8.8.1.01.01 rows below stay fixed.
            If glbExercicio < 2019 Then
                catNatureza = "1"
            Else
                catNatureza = "2"
            End If

            InsereRegrasTCE($"2.1.8.8.{catNatureza}.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE($"2.1.8.8.{catNatureza}.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE($"2.1.8.8.{catNatureza}.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Pensionista)
            InsereRegrasTCE($"2.1.8.8.{catNatureza}.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE($"2.1.8.8.{catNatureza}.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE($"2.1.8.8.{catNatureza}.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Pensionista)
            InsereRegrasTCE($"2.1.8.8.{catNatureza}.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE($"2.1.8.8.{catNatureza}.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE($"2.1.8.8.{catNatureza}.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Pensionista)

            InsereRegrasTCE("2.2.8.8.1.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("2.2.8.8.1.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("2.2.8.8.1.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Pensionista)
            InsereRegrasTCE("2.2.8.8.1.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("2.2.8.8.1.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("2.2.8.8.1.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Pensionista)
            InsereRegrasTCE("2.2.8.8.1.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("2.2.8.8.1.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("2.2.8.8.1.01.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Pensionista)

            ' 3.1.2.1.2.01 accepts all five RPPS contribution types with each of the three RPPS
            ' regimes, fifteen rows in all.
            InsereRegrasTCE("3.1.2.1.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("3.1.2.1.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("3.1.2.1.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("3.1.2.1.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("3.1.2.1.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Pensionista)
            InsereRegrasTCE("3.1.2.1.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("3.1.2.1.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("3.1.2.1.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("3.1.2.1.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("3.1.2.1.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Pensionista)
            InsereRegrasTCE("3.1.2.1.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("3.1.2.1.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("3.1.2.1.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("3.1.2.1.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("3.1.2.1.2.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Pensionista)

            ' RGPS_ServicosdeTerceiros is only ever paired with NaoPreencherTipoContribuicao, so
            ' ValidaRegrasTCE accepts that regime only with that value.
            InsereRegrasTCE("3.1.2.2.3.01", enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT, enuTipoContribuicao_CC36.Agregador)
            InsereRegrasTCE("3.1.2.2.3.01", enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT, enuTipoContribuicao_CC36.Suplementar_Servidor)
            InsereRegrasTCE("3.1.2.2.3.01", enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros, enuTipoContribuicao_CC36.NaoPreencherTipoContribuicao)

            InsereRegrasTCE("2.1.8.8.1.01.02", enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT, enuTipoContribuicao_CC36.Suplementar_Servidor)
            InsereRegrasTCE("2.1.8.8.1.01.02", enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros, enuTipoContribuicao_CC36.NaoPreencherTipoContribuicao)

            InsereRegrasTCE("2.2.8.8.1.01.02", enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT, enuTipoContribuicao_CC36.Suplementar_Servidor)
            InsereRegrasTCE("2.2.8.8.1.01.02", enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros, enuTipoContribuicao_CC36.NaoPreencherTipoContribuicao)

            ' The triples for 2.1.1.4.3.01.01 and 2.2.1.4.3.01.01 repeat rows already inserted
            ' earlier; a repeated row does not change whether LocateWhere finds a match.
            InsereRegrasTCE("2.1.1.4.3.01.01", enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT, enuTipoContribuicao_CC36.Agregador)
            InsereRegrasTCE("2.1.1.4.3.01.02", enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT, enuTipoContribuicao_CC36.Agregador)
            InsereRegrasTCE("2.2.1.4.3.01.01", enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT, enuTipoContribuicao_CC36.Agregador)
            InsereRegrasTCE("2.1.1.4.3.01.03", enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros, enuTipoContribuicao_CC36.NaoPreencherTipoContribuicao)

            InsereRegrasTCE("2.1.1.4.4.03.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.4.03.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.4.4.03.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.4.03.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.4.4.03.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.4.03.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Suplementar)

            InsereRegrasTCE("2.1.1.4.5.03.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.5.03.01", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.4.5.03.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.5.03.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.4.5.03.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.5.03.01", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Suplementar)

            ' Six-level rows such as 2.1.1.4.4.06 serve levels beneath them, since those levels
            ' are not in the seven-level list of RetornaNivelContabilRegras and are cut at six.
            InsereRegrasTCE("2.1.1.4.4.06", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.4.06", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.4.4.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.4.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.4.4.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.4.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Suplementar)

            InsereRegrasTCE("2.1.1.4.5.06", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.5.06", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.4.5.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.5.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.4.5.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.5.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Suplementar)

            ' These RGPS accounts take RGPS_ServidoresEmpregadosCLT with Agregador only.
            InsereRegrasTCE("2.1.1.4.1.01.02", enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT, enuTipoContribuicao_CC36.Agregador)
            InsereRegrasTCE("2.1.1.4.1.06", enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT, enuTipoContribuicao_CC36.Agregador)
            InsereRegrasTCE("2.1.1.4.3.01.02", enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT, enuTipoContribuicao_CC36.Agregador)
            InsereRegrasTCE("2.1.1.4.3.06", enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT, enuTipoContribuicao_CC36.Agregador)
            InsereRegrasTCE("2.2.1.4.1.01", enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT, enuTipoContribuicao_CC36.Agregador)

            ' 2.2.1.4.2.02 allows Patronal alone, unlike 2.2.1.4.2.01, which also allows
            ' Suplementar.
            InsereRegrasTCE("2.2.1.4.2.02", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.2.1.4.2.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.2.1.4.2.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.2.1.4.3.01.01", enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT, enuTipoContribuicao_CC36.Agregador)

            'campos tipo regime e tipo contribuição previdenciária estão habilitados para as contas com a natureza de despesa/categoria de gasto 32, 46, 19 e 92).
            InsereRegrasTCE("2.1.1.2.2.06", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.2.2.06", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.2.2.06", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("2.1.1.2.2.06", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("2.1.1.2.2.06", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Pensionista)

            InsereRegrasTCE("2.1.1.2.2.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.2.2.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.2.2.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("2.1.1.2.2.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("2.1.1.2.2.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Pensionista)

            InsereRegrasTCE("2.1.1.2.2.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.2.2.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.2.2.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("2.1.1.2.2.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("2.1.1.2.2.06", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Pensionista)

            ' 2.1.1.2.2.07
            InsereRegrasTCE("2.1.1.2.2.07", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.2.2.07", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.2.2.07", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("2.1.1.2.2.07", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("2.1.1.2.2.07", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Pensionista)

            InsereRegrasTCE("2.1.1.2.2.07", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.2.2.07", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.2.2.07", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("2.1.1.2.2.07", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("2.1.1.2.2.07", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Pensionista)

            InsereRegrasTCE("2.1.1.2.2.07", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.2.2.07", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.2.2.07", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("2.1.1.2.2.07", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("2.1.1.2.2.07", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Pensionista)

            InsereRegrasTCE("2.1.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("2.1.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("2.1.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Pensionista)

            InsereRegrasTCE("2.1.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("2.1.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("2.1.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Pensionista)

            InsereRegrasTCE("2.1.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.1.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.1.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("2.1.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("2.1.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Pensionista)

            InsereRegrasTCE("2.2.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.2.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.2.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("2.2.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("2.2.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa, enuTipoContribuicao_CC36.Pensionista)

            InsereRegrasTCE("2.2.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.2.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.2.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("2.2.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("2.2.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP, enuTipoContribuicao_CC36.Pensionista)

            InsereRegrasTCE("2.2.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Patronal)
            InsereRegrasTCE("2.2.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Suplementar)
            InsereRegrasTCE("2.2.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Servidor)
            InsereRegrasTCE("2.2.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Aposentado)
            InsereRegrasTCE("2.2.1.4.2.02.02", enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF, enuTipoContribuicao_CC36.Pensionista)

        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' The element is required unless the regime is RGPS_ServicosdeTerceiros and the element is
    ''' EstadoEleitoral, MunicípioEleitoral or ModalidadeTransferencia. Example:
    ''' RGPS_ServicosdeTerceiros with ModalidadeTransferencia gives False; the same regime with any
    ''' other element, or any other regime, gives True.
    ''' </summary>
    Public Function ElementoComumObrigatorio(ByVal parcdTipoRegimePrevidenciario As Int16, paridElementoComum As Int16) As Boolean
        ElementoComumObrigatorio = (parcdTipoRegimePrevidenciario <> enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros) _
                                            OrElse Not InLng(paridElementoComum, enuElementoComum.EstadoEleitoral & "," &
                                                                                       enuElementoComum.MunicípioEleitoral & "," &
                                                                                       enuElementoComum.ModalidadeTransferencia)
    End Function

    Public Function ContaCorrenteContribuicoesPrev(ByVal parCdContaCorrenteTCE As Int16) As Boolean

        ContaCorrenteContribuicoesPrev = False
        ' AndAlso stops at the first false test, so the current account code is compared only in
        ' ES from exercise 2017.
        If locUFPrefeitura = "ES" AndAlso locExercicio >= 2017 AndAlso
            parCdContaCorrenteTCE = CInt(enuContaCorrenteTCE.ContribuicoesPrevidenciarias) Then

            ContaCorrenteContribuicoesPrev = True
        End If

    End Function

    ''' <summary>Este método deve ser utilizado apenas para gravar o detalhamento das alíquotas na liquidação
    '''   (retenção CP = 46 / cdUGRetencao = 8888). Para UF ES</summary>
    '''<returns>Retorna verdadeiro em caso de sucesso. Retorna Falso em caso de erro ou quando as informações
    ''' para detalhamento das alíquotas não são dado informado. </returns>
    ''' <exception cref="Exception">Apresenta mensagem de erro em caso de falha na execução do método</exception>
    Public Function GravarAliquotaLiquidacao(ByVal parCdUnidadeGestora As Int16,
                                             ByVal parSequenciaLiquidacao As Integer,
                                             ByVal parvlLiquidacao As Decimal,
                                             ByVal parvlPercentualContribuicao As Decimal,
                                             ByVal parvlBasedeCalculo As Decimal,
                                             ByVal pardtMovimento As Date,
                                             ByVal parcdTipoRegimePrevidenciario As Int16,
                                             Optional ByVal parcdContaContabilObrigacao As Integer = 0)

        ' Replaces the detail container's rows with a single liquidation row and inserts it:
        ' retention fields and movement get zero, and the competence year and month come from the
        ' movement date, so a movement in March gives dtMesCompetencia 3. The result starts False,
        ' so every exit before the end reports failure.
        Try
            GravarAliquotaLiquidacao = False

            ' Outside ES nothing is written and the call counts as success.
            If Not HabilitaRegimePrevidenciario() Then
                GravarAliquotaLiquidacao = True
                Exit Function
            End If

            ' Any of the four values at zero aborts with a message; only zero is checked, so
            ' negative amounts pass.
            If (parSequenciaLiquidacao = 0 Or
                parvlLiquidacao = 0 Or
                parvlPercentualContribuicao = 0 Or
                parvlBasedeCalculo = 0) Then

                supSMsgBox("As informações para detalhamento das alíquotas de contribuição previdenciária não foram informadas.", MsgBoxStyle.Exclamation)
                Return False
            End If

            ' The service is set before the data is filled so Executar performs an insert of the
            ' container rows.
            glfContainerDBDetalhamento.Servico = enumContainerDBServico.enuInsert
            ' Emptying first makes Executar write only this new row; rows held in memory before,
            ' such as those GravarAliquotas restores, are dropped.
            glfContainerDBDetalhamento.Data.DeleteAll()

            glfContainerDBDetalhamento.Data.Insert()
            glfContainerDBDetalhamento.Data.FieldByName("cdUnidadeGestora").AsInteger = parCdUnidadeGestora
            glfContainerDBDetalhamento.Data.FieldByName("nrSequenciaLiquidacao").AsInteger = parSequenciaLiquidacao
            glfContainerDBDetalhamento.Data.FieldByName("vlLiquidacao").AsInteger = parvlLiquidacao
            glfContainerDBDetalhamento.Data.FieldByName("nrSequenciaControleRetencao").AsInteger = 0
            glfContainerDBDetalhamento.Data.FieldByName("cdRetencao").AsInteger = 0
            glfContainerDBDetalhamento.Data.FieldByName("vlRetencao").AsCurrency = 0
            glfContainerDBDetalhamento.Data.FieldByName("vlPercentualContribuicao").AsCurrency = parvlPercentualContribuicao
            glfContainerDBDetalhamento.Data.FieldByName("vlBasedeCalculo").AsCurrency = parvlBasedeCalculo
            glfContainerDBDetalhamento.Data.FieldByName("vlMovimento").AsCurrency = 0
            glfContainerDBDetalhamento.Data.FieldByName("dtAnoCompetencia").AsInteger = Year(pardtMovimento)
            glfContainerDBDetalhamento.Data.FieldByName("dtMesCompetencia").AsInteger = Month(pardtMovimento)
            ' The restos flag is written as "N" for a liquidation row, the same value
            ' GravarAliquotas stamps.
            glfContainerDBDetalhamento.Data.FieldByName("inMovimentoRestos").AsString = "N"
            glfContainerDBDetalhamento.Data.FieldByName("cdTipoRegimePrevidenciario").AsInteger = parcdTipoRegimePrevidenciario
            glfContainerDBDetalhamento.Data.FieldByName("cdContaContabilObrigacao").AsInteger = parcdContaContabilObrigacao

            ' A failed Executar leaves the result False and returns without a message from this
            ' method.
            If Not glfContainerDBDetalhamento.Executar() Then
                Exit Function
            End If

            GravarAliquotaLiquidacao = True
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary> DEPRECIADO PARA A UF ES a partir de 20/11/2017. Pode ser reabilitado quando DETALHAMENTO DE RESTOS
    '''   (retenção CP = 46 / cdUGRetencao = 8888). Para UF ES</summary>
    '''<returns>Retorna verdadeiro em caso de sucesso. Retorna Falso em caso de erro ou quando as informações
    ''' para detalhamento das alíquotas não são dado informado. </returns>
    ''' <exception cref="Exception">Apresenta mensagem de erro em caso de falha na execução do método</exception>
    Public Function GravarAliquotas(ByVal parcdContaContabilObrigacao As Integer, parSequenciaLiquidacao As Integer)
        ' Copies the in-memory detail rows aside, stamps the liquidation sequence and restos flag
        ' on rows of the given obligation account, narrows the container to that account's rows
        ' with non-zero movement, inserts them, then reloads the copy. The copy is taken before
        ' stamping, so after the call the container again holds the unstamped rows. Example: three
        ' rows, two for the account of which one has vlMovimento 0, inserts one row.
        Dim container As clsContainer = New clsContainer

        Try
            GravarAliquotas = False

            ' The copy must be taken before the loop edits the rows, since both the normal path
            ' and the Catch reload the container from it.
            container.LoadFromContainer(glfContainerDBDetalhamento.Data, , False)

            ' The loop walks every row from the first; only rows whose obligation account matches
            ' are changed, the others are left as they are.
            glfContainerDBDetalhamento.Data.MoveFirst()
            While Not glfContainerDBDetalhamento.Data.EOF
                If glfContainerDBDetalhamento.Data.FieldByName("cdContaContabilObrigacao").AsInteger = parcdContaContabilObrigacao Then
                    glfContainerDBDetalhamento.Data.FieldByName("nrSequenciaLiquidacao").AsInteger = parSequenciaLiquidacao
                    glfContainerDBDetalhamento.Data.FieldByName("inMovimentoRestos").AsString = "N"
                End If
                glfContainerDBDetalhamento.Data.MoveNext()
            End While

            glfContainerDBDetalhamento.Servico = enumContainerDBServico.enuInsert

            ' The filter decides what Executar sends: rows of other accounts and rows with zero
            ' movement are not inserted.
            glfContainerDBDetalhamento.Data.FilterApplyWhere("cdContaContabilObrigacao = " & parcdContaContabilObrigacao & " and vlMovimento <> 0")

            If Not glfContainerDBDetalhamento.Executar() Then Exit Function

            ' The reload replaces the filtered, stamped rows with the copy taken before the loop.
            glfContainerDBDetalhamento.Data.DeleteAll()
            glfContainerDBDetalhamento.Data.LoadFromContainer(container, , False)

            container = Nothing
            GravarAliquotas = True

        Catch Exc As Exception
            ' On any failure the container is rebuilt from the copy, so the stamped values are
            ' discarded before the message is shown.
            glfContainerDBDetalhamento.Data.DeleteAll()
            glfContainerDBDetalhamento.Data.LoadFromContainer(container, , False)
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing for any value outside the five regimes.
    ''' </summary>
    Public Function getDescricaoRegimePrevidenciario(ByVal parcdTipoRegimePrevidenciario As Int16) As String
        getDescricaoRegimePrevidenciario = Nothing
        Select Case parcdTipoRegimePrevidenciario
            Case enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa
                getDescricaoRegimePrevidenciario = "RPPS - Sem segregação de massa"
            Case enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP
                getDescricaoRegimePrevidenciario = "RPPS - Com segregação de massa Plano previdenciário"
            Case enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF
                getDescricaoRegimePrevidenciario = "RPPS - Com segregação de massa Plano Financeiro"
            Case enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT
                getDescricaoRegimePrevidenciario = "RGPS - Servidores/Empregados Regidos pela CLT"
            Case enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros
                getDescricaoRegimePrevidenciario = "RGPS - Serviços de Terceiros"
        End Select
    End Function

    ''' <summary>
    ''' Only five types have text; Aposentado, Pensionista and NaoPreencherTipoContribuicao return
    ''' Nothing.
    ''' </summary>
    Public Function getDescricaoTipoContribuicao(ByVal parcdTipoContribuicaoPrevidenciaria As Int16) As String
        getDescricaoTipoContribuicao = Nothing
        Select Case parcdTipoContribuicaoPrevidenciaria
            Case enuTipoContribuicao_CC36.Patronal
                getDescricaoTipoContribuicao = "Contribuição Patronal - RPPS"
            Case enuTipoContribuicao_CC36.Suplementar
                getDescricaoTipoContribuicao = "Contribuição Suplementar - RPPS"
            Case enuTipoContribuicao_CC36.Servidor
                getDescricaoTipoContribuicao = "Contribuição do Servidor - RPPS"
            Case enuTipoContribuicao_CC36.Agregador
                getDescricaoTipoContribuicao = "Contribuição Patronal - RGPS"
            Case enuTipoContribuicao_CC36.Suplementar_Servidor
                getDescricaoTipoContribuicao = "Contribuição do Servidor - RGPS"
        End Select
    End Function

    ''' <summary>
    ''' Accepts the three RPPS regimes always, RGPS_ServidoresEmpregadosCLT when the current nature
    ''' passes the CLT check with the restos flag or the obligation is by competence, and
    ''' RGPS_ServicosdeTerceiros only when it is by competence. It follows the same rules as
    ''' ConsultaCdTipoRegimePrevidenciario, so both must change together. Example: nature 31901340
    ''' in ES 2018 without competence accepts CLT and rejects third-party services.
    ''' </summary>
    Public Function TipoRegimePrevidenciarioEhValido(ByVal parValue As Int16) As Boolean

        ' Relies on glfCdNaturezaDespesa and glfEhRestosAPagar being set beforehand by an empenho
        ' lookup, the properties or the constructor.
        Dim lcl_RetWhere1 As Boolean = HabilitaRegimePrevidenciarioServidoresEmpregadosCLT(glfCdNaturezaDespesa, glfEhRestosAPagar) OrElse
                                       glfIdObrigacaoporCompetencia

        Dim lcl_RetWhere2 As Boolean = glfIdObrigacaoporCompetencia

        TipoRegimePrevidenciarioEhValido = InInt(parValue, enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa & "," &
                                                            enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP & "," &
                                                            enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF)

        ' And evaluates both sides, which only costs a comparison here since lcl_RetWhere1 is
        ' already computed.
        If lcl_RetWhere1 And parValue = enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT Then
            TipoRegimePrevidenciarioEhValido = True
        ElseIf lcl_RetWhere2 And parValue = enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros Then
            TipoRegimePrevidenciarioEhValido = True
        End If

    End Function

    ''' <summary>
    ''' Accepts the same five types that ConsultaCdTipoContribuicaoPrevidenciaria lists; Aposentado,
    ''' Pensionista and NaoPreencherTipoContribuicao are rejected here.
    ''' </summary>
    Public Function TipoContribuicaoPrevidenciariaEhValido(ByVal parValue As Int16) As Boolean
        TipoContribuicaoPrevidenciariaEhValido = InInt(parValue, enuTipoContribuicao_CC36.Patronal & "," &
                                                            enuTipoContribuicao_CC36.Suplementar & "," &
                                                            enuTipoContribuicao_CC36.Servidor & "," &
                                                            enuTipoContribuicao_CC36.Agregador & "," &
                                                            enuTipoContribuicao_CC36.Suplementar_Servidor)
    End Function

    ''' <summary>
    ''' Builds an in-memory list of the allowed regimes under the same rules as
    ''' TipoRegimePrevidenciarioEhValido, hands it to the shared lookup dialog through the glb*
    ''' globals, and returns the chosen code, or 0 when nothing was chosen or an error occurred.
    ''' </summary>
    Public Function ConsultaCdTipoRegimePrevidenciario() As Int16
        Dim rcConsulta As New clsContainer
        Dim lcl_RetWhere1 As Boolean = HabilitaRegimePrevidenciarioServidoresEmpregadosCLT(glfCdNaturezaDespesa, glfEhRestosAPagar) OrElse
                                       glfIdObrigacaoporCompetencia

        Dim lcl_RetWhere2 As Boolean = glfIdObrigacaoporCompetencia
        Try
            ConsultaCdTipoRegimePrevidenciario = 0

            ' The field names defined here are the ones glbCampo and glbRetorno name below, so a
            ' rename must be applied in both places.
            rcConsulta.AddField("cdTipoRegimePrevidenciario", enuContainerDataType.datShort)
            rcConsulta.AddField("dsRegimePrevidenciario", enuContainerDataType.datString)

            rcConsulta.Insert()
            rcConsulta.FieldByName("cdTipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa
            rcConsulta.FieldByName("dsRegimePrevidenciario").AsString = Me.getDescricaoRegimePrevidenciario(enuTipoRegimePrevidenciario_CC36.RPPS_SemSegregacaoMassa)

            rcConsulta.Insert()
            rcConsulta.FieldByName("cdTipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP
            rcConsulta.FieldByName("dsRegimePrevidenciario").AsString = Me.getDescricaoRegimePrevidenciario(enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoP)

            rcConsulta.Insert()
            rcConsulta.FieldByName("cdTipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF
            rcConsulta.FieldByName("dsRegimePrevidenciario").AsString = Me.getDescricaoRegimePrevidenciario(enuTipoRegimePrevidenciario_CC36.RPPS_ComSegregacaoMassaPlanoF)

            ' The RGPS rows are appended only when their condition holds, so the dialog never
            ' offers a regime the check would reject.
            If lcl_RetWhere1 Then
                rcConsulta.Insert()
                rcConsulta.FieldByName("cdTipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT
                rcConsulta.FieldByName("dsRegimePrevidenciario").AsString = Me.getDescricaoRegimePrevidenciario(enuTipoRegimePrevidenciario_CC36.RGPS_ServidoresEmpregadosCLT)
            End If
            If lcl_RetWhere2 Then
                rcConsulta.Insert()
                rcConsulta.FieldByName("cdTipoRegimePrevidenciario").AsInteger = enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros
                rcConsulta.FieldByName("dsRegimePrevidenciario").AsString = Me.getDescricaoRegimePrevidenciario(enuTipoRegimePrevidenciario_CC36.RGPS_ServicosdeTerceiros)
            End If

            ' supConsultaTabelaContainer reads these globals, so all of them must be set just
            ' before the call; they remain set afterwards for the next dialog to overwrite.
            glbNomeDatabase = glbNomeDataBaseMvto
            glbTituloConsulta = "Tipo de Regime Previdenciário"
            glbNomeTabela = "TipoRegimePRevidenciario"
            glbNomeColunas = "[Tipo] [Descrição]"
            glbCampo = "@cdTipoRegimePrevidenciario dsRegimePrevidenciario"
            glbRetorno = "cdTipoRegimePrevidenciario"
            glbTamanhoColunas = "10 35"
            supConsultaTabelaContainer(rcConsulta, 6000)

            ' After a choice, the returned text is parsed with Val and a TAB keystroke moves focus
            ' on from the calling field.
            If glbItemSelect <> vbNullString Then
                ConsultaCdTipoRegimePrevidenciario = Val(supRetiraRetorno)
                SendKeys("{TAB}")
            End If
            rcConsulta = Nothing
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Same dialog flow with the five contribution types and no filtering by context; returns 0
    ''' when nothing is chosen or an error occurs.
    ''' </summary>
    Public Function ConsultaCdTipoContribuicaoPrevidenciaria() As Int16
        Dim rcConsulta As New clsContainer
        Try
            ConsultaCdTipoContribuicaoPrevidenciaria = 0

            rcConsulta.AddField("cdTipoContribuicaoPrevidenciaria", enuContainerDataType.datShort)
            rcConsulta.AddField("dsContribuicaoPrevidenciaria", enuContainerDataType.datString)

            rcConsulta.Insert()
            rcConsulta.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = enuTipoContribuicao_CC36.Patronal
            rcConsulta.FieldByName("dsContribuicaoPrevidenciaria").AsString = Me.getDescricaoTipoContribuicao(enuTipoContribuicao_CC36.Patronal)

            rcConsulta.Insert()
            rcConsulta.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = enuTipoContribuicao_CC36.Suplementar
            rcConsulta.FieldByName("dsContribuicaoPrevidenciaria").AsString = Me.getDescricaoTipoContribuicao(enuTipoContribuicao_CC36.Suplementar)

            rcConsulta.Insert()
            rcConsulta.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = enuTipoContribuicao_CC36.Servidor
            rcConsulta.FieldByName("dsContribuicaoPrevidenciaria").AsString = Me.getDescricaoTipoContribuicao(enuTipoContribuicao_CC36.Servidor)

            rcConsulta.Insert()
            rcConsulta.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = enuTipoContribuicao_CC36.Agregador
            rcConsulta.FieldByName("dsContribuicaoPrevidenciaria").AsString = Me.getDescricaoTipoContribuicao(enuTipoContribuicao_CC36.Agregador)

            rcConsulta.Insert()
            rcConsulta.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = enuTipoContribuicao_CC36.Suplementar_Servidor
            rcConsulta.FieldByName("dsContribuicaoPrevidenciaria").AsString = Me.getDescricaoTipoContribuicao(enuTipoContribuicao_CC36.Suplementar_Servidor)

            glbNomeDatabase = glbNomeDataBaseMvto
            glbTituloConsulta = "Tipo de Contribiução Previdenciária"
            glbNomeTabela = "TipoContribuicaoPrevidenciaria"
            glbNomeColunas = "[Tipo] [Descrição]"
            glbCampo = "cdTipoContribuicaoPrevidenciaria dsContribuicaoPrevidenciaria"
            glbRetorno = "cdTipoContribuicaoPrevidenciaria"
            glbTamanhoColunas = "10 35"
            supConsultaTabelaContainer(rcConsulta, 6000)

            If glbItemSelect <> vbNullString Then
                ConsultaCdTipoContribuicaoPrevidenciaria = Val(supRetiraRetorno)
                SendKeys("{TAB}")
            End If
            rcConsulta = Nothing
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns the flag computed by the last Empenho_HabilitarContribuicaoPrev. With no nature
    ''' loaded it raises, the Catch shows the consult-failure message, and the Boolean default False
    ''' is returned.
    ''' </summary>
    Public Function HabilitaEntradaTipoRegimePrev() As Boolean
        Try
            If glfCdNaturezaDespesa = vbNullString Then
                Err.Raise(99999, "Detalhamento de Contribuições", "Falha ao consultar empenho.")
            End If
            HabilitaEntradaTipoRegimePrev = glfHabilitaEntradaRegimePrev
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function


    ''' <summary>
    ''' True only when the plan row for the account, linked to the given UG or UG 9999 and created
    ''' by the global creation UG, carries the contribution current account type; a missing row or
    ''' another type gives False.
    ''' </summary>
    Public Function ContaContabilTemDetalhamento(ByVal cdUnidadeGestora As Int16,
                                 ByVal parcdContaContabil As Integer,
                                 ByVal pardtMovimento As Date) As Boolean
        'Busca contas contábeis da UG parametro, ou da UG 9999
        Dim ContainerPlano As New clsContainer
        Dim Filtro As String = ""

        Try
            ContaContabilTemDetalhamento = False

            Filtro = "PCO.cdContaContabil = " & parcdContaContabil
            Filtro = Filtro & " AND (cdUGVinculada = " & cdUnidadeGestora & " OR cdUGVinculada = 9999)"
            ' Uses the global glbCdUgCriacao rather than the UG stored by Inicializa.
            Filtro = Filtro & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            sugCarregaCamposPlano("PCO.idContaCorrente", CDate(pardtMovimento), Filtro, ContainerPlano)

            If Not ContainerPlano.EOF Then 'tem que ser cadastrado no plano de conta
                If InLng(ContainerPlano.FieldByName("idContaCorrente").AsInteger,
                     CStr(enuContaCorrenteTCE.ContribuicoesPrevidenciarias)) Then 'pode ter alíquotas

                    ContaContabilTemDetalhamento = True

                End If
            End If

            ContainerPlano = Nothing
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Searches only the in-memory detail rows, not the database, so the answer reflects what
    ''' GravarAliquotaLiquidacao, GravarAliquotas or the caller left in the container.
    ''' </summary>
    Public Function TemDetalhamentoAliquota(ByVal cdContaContabil As Int16) As Boolean
        TemDetalhamentoAliquota = False

        Try
            TemDetalhamentoAliquota = glfContainerDBDetalhamento.Data.LocateWhere("cdContaContabilObrigacao = " & cdContaContabil, True)
        Catch Exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Fills the caller's container with the balance of each competence, debtor UG, regime,
    ''' contribution type, rate and base for one account up to the given date, keeping only non-zero
    ''' balances. Movements 460, 463 and 464 add and 461, 462 and 465 subtract. Example: a group
    ''' with a 460 of 100 and a 461 of 30 gives Saldo 70; a group that nets to 0 is filtered out.
    ''' </summary>
    Public Sub CarregaDetalhamentosCC36(ByVal parContainerDet As clsContainer,
                                      ByVal parFiltroCdUG As String,
                                      ByVal parcdContaContabil As Integer,
                                      ByVal pardtMovimento As Date)

        Dim Filtro As String = "SELECT dtAnoCompetencia, dtMesCompetencia, cdUGDevedora, cdTipoRegimePrevidenciario, "

        ' The container is emptied first so the result never mixes with rows from an earlier call.
        parContainerDet.DeleteAll()
        Filtro = Filtro & " cdTipoContribuicaoPrevidenciaria, pcContribuicao, vlBaseCalculoContribuicao, "
        ' Outside the three adding movement types the value is negated before summing, which is
        ' why the WHERE clause limits the rows to the six listed types.
        Filtro = Filtro &
             " SUM(iif(cdTipoMovimento IN (460,463,464), VlMovimento, vlMovimento * -1)) Saldo "

        Filtro = Filtro & " FROM MovimentoCC_TCE M "
        Filtro = Filtro & " INNER JOIN DATAVIEW_PPACC_TCE"
        Filtro = Filtro & " ON M.cdContaCorrenteTCE = DATAVIEW_PPACC_TCE.cdContaCorrenteTCE "
        Filtro = Filtro & " LEFT JOIN DATAVIEW_CONTA_CONTABIL c ON c.cdContaContabil = M.cdContaContabil "

        Filtro = Filtro & " WHERE M.cdContaContabil = " & parcdContaContabil
        Filtro = Filtro & " AND dtMovimento <= " & funSQLAjustaData(pardtMovimento)
        ' parFiltroCdUG must carry its own operator, such as "= 3" or "IN (1,2)", because it is
        ' appended straight after the column name.
        Filtro = Filtro & " AND M.cdUnidadeGestora " & parFiltroCdUG
        Filtro = Filtro & " AND M.idSuperavitFinanceiro = 'P'"
        Filtro = Filtro & " AND cdTipomovimento in (460,461,462,463,464,465)"
        ' Only current accounts of type Natureza contribute to the balance.
        Filtro = Filtro & " AND DATAVIEW_PPACC_TCE.idTipo = " & enuTipoContaCorrente.Natureza
        Filtro = Filtro & " GROUP BY dtAnoCompetencia, dtMesCompetencia, cdUGDevedora, cdTipoRegimePrevidenciario,  "
        Filtro = Filtro & "          cdTipoContribuicaoPrevidenciaria, pcContribuicao, vlBaseCalculoContribuicao "

        parContainerDet.LoadFromSQL(Filtro, glbDatabaseMvtoODBC)

        ' The zero-balance filter is applied in memory after the load and the cursor moved to the
        ' first remaining row, ready for the caller to iterate.
        parContainerDet.FilterApplyWhere("Saldo <> 0")
        parContainerDet.MoveFirst()

    End Sub

    ''' <summary>
    ''' Reads idTipo of a retention set up on the account for the given UG or the stored creation
    ''' UG. Returns 0 when the query fails or finds nothing; when several retentions match, the
    ''' first returned row decides.
    ''' </summary>
    Public Function funRetornaTipoRetencao(ByVal parcdContaContabil As Integer,
                                              ByVal parCdUnidadeGestora As Integer) As Int16
        Dim sql As String = ""
        Dim rc As VBLibrary.DAORecordset
        Dim tipo As Int16

        tipo = 0
        sql &= "          SELECT idTipo, cdRetencao"
        sql &= " FROM   DATAVIEW_PPARETENCAO_TODA_SITUACAO"
        sql &= " WHERE  cdContaContabil = " & parcdContaContabil
        sql &= "  AND  (cdUnidadeGestora = " & parCdUnidadeGestora & " OR cdUnidadeGestora = " & locUGCriacao & ")"

        If supConsultaSQL(sql, enumContainerDBPar.enuOption0, glbDatabaseMvtoODBC, rc) AndAlso Not rc.EOF Then
            tipo = rc("idTipo").Value
        End If
        funRetornaTipoRetencao = tipo
    End Function


    ''' <summary>
    ''' Returns the expected due date of the retention control linked to a liquidation's detail row
    ''' for that retention. A query that cannot be opened returns the Date default; any exception is
    ''' replaced by a new exception with a fixed message, which the caller must handle, unlike the
    ''' methods here that show a message box.
    ''' </summary>
    Public Function ObterDadosDetalhamentoPorRetencao(ByVal parCdUnidadeGestora As Int16, parcdRetencao As Int16, parnrSequenciaLiquidacao As Integer) As Date
        Dim SQL As String = ""
        Dim rc As VBLibrary.DAORecordset

        Try
            SQL &= " SELECT Controle.dtPrevisaoVencimento AS dtVencimento"
            SQL &= " FROM DetalhamentoRetencao A"
            ' The control row is matched on both retention and launch number, so the detail row's
            ' nrSequenciaControleRetencao must point at an existing control launch.
            SQL &= " INNER JOIN ControleRetencao Controle ON Controle.cdRetencao = A.cdRetencao"
            SQL &= "                                     AND Controle.nrLancamento = A.nrSequenciaControleRetencao"
            SQL &= " WHERE A.cdUnidadeGestora = " & parCdUnidadeGestora
            SQL &= "   AND A.nrSequenciaLiquidacao = " & parnrSequenciaLiquidacao
            SQL &= "   AND A.cdRetencao = " & parcdRetencao

            If Not supConsultaSQL(SQL, enumContainerDBPar.enuOption0, glbDatabaseMvtoODBC, rc) Then
                Exit Function
            End If

            Return rc("dtVencimento").Value
        Catch ex As Exception
            Throw New Exception("Não foi possível localizar a Data de Previsão de Vencimento da retenção.")
        End Try
    End Function

    ''' <summary>
    ''' Removes the mask only when the code contains a dot, then keeps the first eight characters.
    ''' Example: "3.1.91.13.04.01" becomes "3191130401" and then "31911304"; an unmasked
    ''' "3191130499" is cut to "31911304" directly.
    ''' </summary>
    Private Function RetiraMascara(ByVal parcdNatureza As String) As String
        Dim varNrParametro As Object = vbNullString

        RetiraMascara = parcdNatureza

        If InStr(1, parcdNatureza, ".") > 0 Then
            RetiraMascara = supTiraMascara(parcdNatureza, varNrParametro)
        End If

        RetiraMascara = Mid(RetiraMascara, 1, 8)
    End Function

    ''' <summary>
    ''' Creates the containers before Inicializa, which binds the detail container, then builds the
    ''' nature table. The UF is preset to empty so checks stay off when Inicializa stops early on a
    ''' missing global value.
    ''' </summary>
    Public Sub New()
        locUFPrefeitura = ""
        locRegras = New clsContainer
        glfContainerDBDetalhamento = New clsContainerDB
        glfCdNaturezaDespesa = ""
        glfEhRestosAPagar = False
        Inicializa(glbExercicio, glbUFPrefeitura, glbCdUgCriacao)
        ' The nature table is built after Inicializa and does not depend on its result, so it
        ' exists even when Inicializa stops early.
        InicializaContainerNaturezaDespesa()
    End Sub

    ''' <summary>
    ''' Runs the full default setup first, then stores the restos flag, the competence flag and the
    ''' nature code, so TipoRegimePrevidenciarioEhValido and ConsultaCdTipoRegimePrevidenciario can
    ''' be used without an empenho lookup.
    ''' </summary>
    Public Sub New(ByVal parEhRestosApagar As Boolean, ByVal parIdOrigacaoporCompetencia As Boolean, ByVal parcdNaturezaDespesa As String)
        Me.New()
        glfEhRestosAPagar = parEhRestosApagar
        glfIdObrigacaoporCompetencia = parIdOrigacaoporCompetencia
        glfCdNaturezaDespesa = parcdNaturezaDespesa
    End Sub

End Class

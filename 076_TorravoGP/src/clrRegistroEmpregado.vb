Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The recordsets start as Nothing for each instance. Reading any member of one before it has
    ''' been opened and assigned raises NullReferenceException.
    ''' </summary>
    Dim snpPessoa As VBLibrary.DAORecordset
    Dim snpFuncionario As VBLibrary.DAORecordset
    Dim snpFuncionarioPadrao As VBLibrary.DAORecordset
    Dim snpEmpresa As VBLibrary.DAORecordset
    Dim SnpConsulta As VBLibrary.DAORecordset
    ''' <summary>
    ''' An array declared with empty parentheses is Nothing until ReDim runs, not zero-length.
    ''' UBound or For Each on it before then throws, so an empty list must be tested with Is Nothing
    ''' first.
    ''' </summary>
    Dim glfTabItens() As String
    ''' <summary>
    ''' Short fields hold only -32,768 to 32,767. Storing a larger code here raises
    ''' OverflowException while integer overflow checking is on.
    ''' </summary>
    Dim glfBanco As Short
    Dim glfGravouFuncionario As Short
    ''' <summary>
    ''' This registration number is an Integer, but glfCdMatriculaSubsCopia holds one as a String.
    ''' Comparing the two needs an explicit conversion, and non-numeric text in the string cannot
    ''' convert.
    ''' </summary>
    Dim glfcdMatricula As Integer

    Dim glfErroExclusao As Short

    Dim glfRetorno As Short  ' Retorno da critica
    ''' <summary>
    ''' Declared As Object, so member access and comparisons on this field resolve at run time. A
    ''' value of the wrong type only fails when that line executes.
    ''' </summary>
    Dim glfRetornoRegistro As Object
    Dim glfCdFilial As Short
    Dim glfSqcontrato As Short
    Dim glfDigito As Short

    Dim glfFuncionarioDemitido As Short
    ''' <summary>
    ''' Each new instance starts its Boolean fields as False and its numeric fields as 0. A zero
    ''' code or a False flag therefore looks the same as a value that was never set.
    ''' </summary>
    Dim glfjaTemRegistro As Boolean

    Dim glfNrFichaRegistroFilial As Integer
    Dim glfNrFichaRegistroEmpresa As Integer
    Dim glfInGeraFichaRegistro As Short

    Dim glfCdCargoAux As Short
    Dim glfCdFxaCargo As Short
    Dim glfcdEstruturaFSant As Short
    Dim glfcdGrupoFSant As Short

    Dim glfCdFxaCargoAnt As Short
    Dim glfCdFaixaLimiteAnt As Short
    Dim glfCdMotivoAnt As Short
    Dim glfcdVinculoAux As Short

    Dim glfcdLocalAux As Short

    Dim glfCdFilialAux As Short

    Dim glfInFerias As Short

    Dim glfMensagem As Short

    Dim glfCdAgenteNocivoAnt As Short

    Dim glfCdGrupoFuncionalAnt As Short

    ''' <summary>
    ''' These five fields and LocDtAdmissaoAnterior have no As clause, so they are Object. That only
    ''' compiles with Option Strict Off. They hold whatever was last assigned, and comparisons
    ''' between them are resolved late.
    ''' </summary>
    Dim glfDataHistorico

    Private glfcdCategoriaTrabalhador As Short
    Dim glfCdAlteraCadastro As Short

    Dim LocDtAdmissaoAnterior

    Dim locCdCargoAnterior As Short

    Dim glfLogOperacao As Short

    Dim glfTpPagamento As Short

    Dim glfInModuloCalculoDigito As Short

    Dim glfcdFundoPrevidencia As Short
    Dim glfInContribuiINSS As Short
    Dim glfinContribuiFundoPrev As Short

    ' REQ5345
    Dim glfFundoPrevidencia() As typQualquer
    ''' <summary>
    ''' Assigning glfFundoPrevidencia to glfFundoPrevidenciaAnt shares one array object, so later
    ''' edits show through both. Keeping a true previous state needs the elements copied into a
    ''' separate array, and the same holds for ArrayAnterior against locArrayIndicadorFuncional.
    ''' </summary>
    Dim glfFundoPrevidenciaAnt() As typQualquer

    ''' <summary>
    ''' These counters are fields, not locals, so they keep their count across calls unless reset.
    ''' </summary>
    Private glfContador As Short
    Private glfContador1 As Short

    Dim glfcdMatriculaTit As Integer
    Dim glfInDVResto As Short
    Dim glfCargoLeitura As Short

    Dim glfnrNivelQuadroLotacao As Short
    Dim glfSqVaga As Short


    Dim glfBancos() As typQualquer
    Dim glfcdTipoDesligamentoTrFi As Short

    Dim glfCdTipoAdmissaoTrFi As Short

    Dim glfDigitoContaCorrente As Short


    Dim glfBtClick As Short
    ''' <summary>
    ''' Double stores whole numbers exactly only up to 2^53 (9,007,199,254,740,992). A person code
    ''' above that, here or in glfCdPessoaSubsCopia, would be rounded.
    ''' </summary>
    Dim glfcdpessoa As Double

    Dim glfNrNivelCargoAnt As Short

    Dim glfPassou As Boolean

    Dim glfPossuiAcesso As Boolean

    Dim glfSuplementar As Boolean

    ' REQ6129
    Dim glfcdTipoFerias As Short

    ' PCMSO-TISS
    Dim glfcdTpCarogoAux As Short

    Dim glfMensagemI As Boolean

    Dim glfPossuiIntegracaoEDUSoft As Boolean
    Dim glfObjEDUSoftIntegracao As clsEDUAlteracoesCadastrais

    Dim glfCdPessoaSubsCopia As Double
    Dim glfSqContratoSubsCopia As Short

    Dim glfSeqSubsCopia As Short
    Dim glfQtdMatSubsCopia As Short
    Dim glfduplicado As Boolean

    Dim glfTurno As Short

    Dim glfFoiSalvoDadosMovimentoCedencia As Boolean

    ' REQ8065
    Private Const IdadeMaioridade As Short = 18

    Dim glfMotivoEvolucaoSalarialEnter As String

    'REQ12131
    Dim glfCdFaixaSalAtual As Integer

    ''' <summary>
    ''' Global makes GP resolve from the root namespace. Written as GP.DAO inside Torravo.GP, the
    ''' name would bind to Torravo.GP instead.
    ''' </summary>
    Dim funcLocalAdicionalDAO As Global.GP.DAO.FuncLocalAdicionalDAO

    ''' <summary>
    ''' Handles clauses for SelecaoFuncionario events attach to whatever object is stored here.
    ''' Assigning a new object detaches the old one, and setting Nothing stops the events.
    ''' </summary>
    Dim WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Dim funcLocalAdicionalDTO As FuncionarioLocalAdicionalDTO

    Dim glfProcessoJudicial_lazy As SULibrary.clsContainer
    Dim glfProJudClone_lazy As SULibrary.clsContainer

    Private locFilaEsocial2200 As clseSocialLayoutS2200
    Private locFilaEsocial2400 As clseSocialLayoutS2400
    Private locFilaEsocial2306 As clseSocialLayoutS2306

    Dim locArrayConcurso() As typConcurso
    Dim locArrayIndicadorFuncional() As typIndicadorFuncional
    Dim ArrayAnterior() As typIndicadorFuncional 'REQ11879
    Dim locArmazenaContraCheque As Short
    Dim locCdLocalAnt As Short
    Dim locChecking As Boolean
    Dim glfHistorico As clsHistorico

    ''' <summary>
    ''' ArrayCritica follows the same rule as glfTabItens: it is Nothing until ReDim.
    ''' </summary>
    Dim ArrayCritica() As String

    ' REQ5345
    ' TGPXL-5345

    'Object eSocial
    Private OBJeSocialValida_lazy As clseSocialValida

    Dim glfCodMunicipioEnsino As Integer
    Dim glfCdUFLogradouroEnsino As Short
    Dim glfCdPaisLogradouroEnsino As Short

    ' Dado enviado evento inicial de Agente Nocivo
    Dim glfCodMunicipioAgente As Integer
    Dim glfCdUFLogradouroAgente As Short
    Dim glfCdPaisLogradouroAgente As Short

    'REQ 15048 fim

    'REQ6031 - inicio
    Private glfParametrosTCE_lazy As SULibrary.clsContainer
    Dim glfFactoryTriggerTCE As ITriggerTCE
    Private glfTipoProcesso As Short ' Indica o tipo de processo executado na operação ( recebe o ID do processo )
    Private glfValidaColProcesso As Boolean 'proteção para ocorrer só uma vez para colocar em processamento 0 da geração de comunicação TCE.

    Private locID As Short ' indica se usa as informações do sistema ( 1 - entrada / 2 - saída / 3 - alteração )
    'REQ6031 - final

    ' REQ: TGPXL-7801
    Private locValidaIRRF As Boolean

    Private locParametrosCustomAD_lazy As SULibrary.clsContainer
    Dim locFactoryCustomAD As clsCustom

    'REQ13147 - inicio
    Dim glfQuadroVagas As clsQuadroVagas
    'REQ13147 - fim

    Dim objCadastrosVariavelVisual() As clsCadastroVariavelFuncVisual
    ''' <summary>
    ''' This is a single reference kept apart from the objCadastrosVariavelVisual array. Assigning
    ''' it does not add the object to that array.
    ''' </summary>
    Dim objCadastroVariavelVisual As clsCadastroVariavelFuncVisual

    ' REQ: TGPXL-13892 - Incluindo variaveis que faltavam serem instanciadas
    Dim objTipoTab As SULibrary.clsContainer
    Dim glfLogConsultaProcessoAdmJud As Boolean
    Dim glfIDtpProcesso As Integer

    ''' <summary>
    ''' Only events from the grid currently assigned to glfGridModestia reach its Handles methods.
    ''' Replacing the grid moves the handlers to the new instance.
    ''' </summary>
    Private WithEvents glfGridModestia As SULibrary.clsGridData
    ' Controle de Busca de consulta de modestia sobre molestia
    Private glfMolestiaGrave_lazy As clsMolestiaGrave

    'REQUISITO OS 14900 Acompanhamento mèdico - Exame toxicologico - INICIO
    Private glfExameToxicologicoBLL As clsExameToxicologicoBLL

    'REQUISITO OS 14900 Acompanhamento mèdico - Exame toxicologico - FIM
    Dim glfEhInclusao As Boolean
    Dim glfExclusaoHistoricoSalarial As Boolean

    ' REQ 15858
    ' PCMSO-TISS - REQ7757
    ' Aposentadoria
    ' REQ9839 - Conversao de Salário Hora para Salário Variável
    ' REQ10829
    ' REQ19503
    ' REQ14423/REQ22419

    ' EDUSoft

End Class

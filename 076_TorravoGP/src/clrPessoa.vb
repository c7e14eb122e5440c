Imports VB = Microsoft.VisualBasic

Imports GP.Funcoes
Imports GP.AcoesPermissao
Imports GP.TCE
Imports GP.TCEE
Imports GP.VISA
Imports GP.eSocial
Partial Public Class clrPessoa
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Each recordset is Nothing until opened. Code that reads or closes one must first check that
    ''' it was assigned.
    ''' </summary>
    Private snpNavega As VBLibrary.DAORecordset
    Private snpPessoa As VBLibrary.DAORecordset
    Private snpFuncionario As VBLibrary.DAORecordset
    Private snpEnderecoPessoa As VBLibrary.DAORecordset
    Private snpBeneficiario As VBLibrary.DAORecordset
    Private snpFuncPessoa As VBLibrary.DAORecordset
    Private snpEmpresa As VBLibrary.DAORecordset
    Private snpPosicaoLograd As VBLibrary.DAORecordset
    Private SnpConsulta As VBLibrary.DAORecordset
    Private snpWk As VBLibrary.DAORecordset
    ''' <summary>
    ''' Short fields range from -32768 to 32767. Assigning a larger value from a recordset field
    ''' raises an overflow error, not a silent wrap.
    ''' </summary>
    Private locNrSegmento As Short
    Private locGravouPessoa As Short
    Private locGravouEnderecoPessoa As Short
    ''' <summary>
    ''' Holds a Double so it can be compared with the other Double code fields without converting
    ''' from an integer type.
    ''' </summary>
    Private locLogradouroAnt As Double
    Private locErroExclusao As Short
    ''' <summary>
    ''' Codes held as Double are exact only up to 2^53 (9,007,199,254,740,992). Larger values can
    ''' round, so two different codes could compare equal. The same applies to the other Double code
    ''' fields in this class.
    ''' </summary>
    Private loccdPessoa As Double
    Private LoccdMatricula As Integer
    Private locSqcontrato As Short
    Private locContador As Short
    Private loccdPaisFilial As Short
    Private locCdPaisCarteira As Short
    Private locCdPaisIdentidade As Short
    Private locCdPaisNascimento As Short
    Private locCdUFNascimento As Short
    Private loccdPaisLogradouro As Short
    Private loccdUFLogradouro As Short
    Private loccdPaisAnt As Short
    Private loccdUFAnt As Short
    Private loccdCidadeAnt As Double

    Private LocCdLogradouroSefip As Double
    Private LocNrPisAnterior As Double
    Private LocCdAlteraCadastro As Short
    Private LocNrCarteiraAnterior As Double
    Private locRetorno As Short
    Private LoccdGrauInstrucao As Short
    Private locNivelInstrucao As Short
    Private loccdUFCartEleitoral As Short
    Private loccdUFCartReservista As Short
    Private loccdPaisCartEleitoral As Short
    Private loccdPaisCartReservista As Short
    Private locCodMunicipio As Double

    ''' <summary>
    ''' Boolean fields start as False, so this one reads False until something sets it.
    ''' </summary>
    Private locPermiteInformacoesParciais As Boolean
    Private objEDUSoftIntegracao As clsEDUAlteracoesCadastrais
    Private locPossuiIntegracaoEDUSoft As Boolean
    Private locErro As Boolean

    Private glfClsSocialValida As clseSocialValida

    ''' <summary>
    ''' With WithEvents, assigning a new instance moves every Handles-bound handler to that
    ''' instance. Setting the field to Nothing detaches them, so events raised by the old object are
    ''' no longer received.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' Read this through locParametrosTCE rather than directly. The field stays Nothing until the
    ''' property getter first runs or a value is assigned.
    ''' </summary>
    Private locParametrosTCE_lazy As SULibrary.clsContainer
    ''' <summary>
    ''' The getter never returns Nothing, because it creates an empty container on first read.
    ''' Assigning Nothing does not clear it for good: the next read builds a new empty container,
    ''' and any entries held before are gone.
    ''' </summary>
    Private Property locParametrosTCE As SULibrary.clsContainer
        Get
            If locParametrosTCE_lazy Is Nothing Then
                locParametrosTCE_lazy = New SULibrary.clsContainer
            End If
            Return locParametrosTCE_lazy
        End Get
        Set(value As SULibrary.clsContainer)
            locParametrosTCE_lazy = value
        End Set
    End Property
    ''' <summary>
    ''' Stays Nothing until assigned, so any call through this interface needs a prior check.
    ''' </summary>
    Private locFactoryTriggerTCE As ITriggerTCE

    Private locParametrosTCEE_lazy As SULibrary.clsContainer
    Private locFactoryTriggerTCEE As ITriggerTCE

    ''' <summary>
    ''' An array declared without bounds is Nothing until ReDim runs. UBound or For Each on it
    ''' before then throws, so a count of zero has to be tested as Nothing, not as an empty array.
    ''' </summary>
    Private objCadastrosVariavelVisual() As clsCadastroVariavelPessoaVisual
    Private objCadastroVariavelVisual As clsCadastroVariavelPessoaVisual
    Private objTipoTab As SULibrary.clsContainer

    ''' <summary>
    ''' Starts as False at construction, not True. The flag means nothing until it is first
    ''' assigned.
    ''' </summary>
    Private locPrimeiraVez As Boolean

    Private OBJeSocialValida_lazy As clseSocialValida

    ''' <summary>
    ''' Each WithEvents control below binds its Handles handlers only once the field is assigned.
    ''' Events raised before that assignment are not received, and swapping in another control moves
    ''' the handlers to it.
    ''' </summary>
    Private WithEvents glfGridEventos As SULibrary.clsGridData
    Private WithEvents mskCdLogradouro As SUControls.ISUMask
    Private WithEvents txtDsEndereco As SUControls.ISUMask
    Private WithEvents mskNrPis As SUControls.ISUMask
    Private WithEvents txtnmPessoa As SUControls.ISUMask
    Private WithEvents mskDtNascimento As SUControls.ISUMask
    Private WithEvents mskNrCarteiraprof As SUControls.ISUMask
    Private WithEvents txtNrSerieCarteiraProf As SUControls.ISUMask
    Private WithEvents cboDeficiente As SUControls.ISUComboBox
    Private WithEvents CboDeclaracaoBens As SUControls.ISUComboBox
    Private WithEvents lblDeficiente As SUControls.ISULabel
    Private WithEvents cboTipoDeficiencia As SUControls.ISUComboBox
    Private WithEvents txtDsObservacaoDeficiencia As SUControls.ISUMask
    Private WithEvents cboFatorRh As SUControls.ISUComboBox
    Private WithEvents lblFatorRH As SUControls.ISULabel
    Private WithEvents CboLaudoInspecao As SUControls.ISUComboBox
    Private WithEvents cboRacaCor As SUControls.ISUComboBox
    Private WithEvents lblRacaCor As SUControls.ISULabel
    Private WithEvents lblTipoDeficiencia As SUControls.ISULabel
    Private WithEvents cboTipoSanguineo As SUControls.ISUComboBox
    Private WithEvents lblTipoSanguineo As SUControls.ISULabel
    Private WithEvents picTabs As SUControls.ISUSSTab
    Private WithEvents ocxTab6 As SUControls.SUTabAssist
    Private WithEvents mskDtAnoChegada As SUControls.ISUMask
    Private WithEvents lstTabela As SUControls.ISUListBox
    Private WithEvents trgTabela As SUControls.ISUGrid
    Private WithEvents ocxMasknmSocial As SUControls.ISUMask
    Private WithEvents mskDtValidadeOC As SUControls.ISUMask
    Private WithEvents mskTpVisto As SUControls.ISUMask
    Private WithEvents txtDsTipoDoVisto As SUControls.ISULabel
    Private WithEvents MskDtCadastroPIS As SUControls.ISUMask
    Private WithEvents mskCdEstadoCivil As SUControls.ISUMask
    Private WithEvents MskCdInstrucao As SUControls.ISUMask
    Private WithEvents mskcdNacionalidade As SUControls.ISUMask
    Private WithEvents mskcdRegimeCasamento As SUControls.ISUMask
    Private WithEvents mskCdTipoLogradouro As SUControls.ISUMask
    Private WithEvents mskDtExpedicaoOC As SUControls.ISUMask
    Private WithEvents txtNrRegistroOc As SUControls.ISUMask
    Private WithEvents mskDtExpedicaoRNE As SUControls.ISUMask
    Private WithEvents TxtNrCIde As SUControls.ISUMask
    Private WithEvents mskDtPrimeiraHabilitacao As SUControls.ISUMask
    Private WithEvents mskNrCarteiraHabilitacao As SUControls.ISUMask
    Private WithEvents MskDtValidadeCIEstrang As SUControls.ISUMask
    Private WithEvents cmdCancel As SUControls.ISUCommandButton
    Private WithEvents picImpressao As SUControls.ISUPictureBox
    Private WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Private WithEvents MskCdBairro As SUControls.ISUMask
    Private WithEvents txtCdCidadeLogradouro As SUControls.ISUMask
    Private WithEvents mskdtInstrucao As SUControls.ISUMask
    Private WithEvents mskdtRegistro As SUControls.ISUMask
    Private WithEvents mskDtObito As SUControls.ISUMask
    Private WithEvents CmdConsultaFoto As SUControls.ISUCommandButton
    Private WithEvents imgFuncionario As SUControls.ISUImage
    Private WithEvents ImagemVulto As SUControls.ISUImage
    Private WithEvents msknrRegistro As SUControls.ISUMask
    Private WithEvents ocxOrgaoEmissoCartReserv As SUControls.ISUMask
    Private WithEvents txtCategoriaReservista As SUControls.ISUMask
    Private WithEvents optFem As SUControls.ISUOptionButton
    Private WithEvents txtNrCarteiraReservista As SUControls.ISUMask
    Private WithEvents txtSerieCarteiraReservista As SUControls.ISUMask
    Private WithEvents txtCdCidadeCartReservista As SUControls.ISUMask
    Private WithEvents MskDtEmisCartReservista As SUControls.ISUMask
    Private WithEvents optMasc As SUControls.ISUOptionButton
    Private WithEvents mskNrCpf As SUControls.ISUMask
    Private WithEvents lblNmPais As SUControls.ISULabel
    Private WithEvents TxtCdCidadeNascimento As SUControls.ISUMask
    Private WithEvents lblNmPaisNascimento As SUControls.ISULabel
    Private WithEvents txtCdCidadeTituloEleitoral As SUControls.ISUMask
    Private WithEvents txtDsOrgaoEmissorOC As SUControls.ISUMask
    Private WithEvents txtNmOrgaoEmissorRNE As SUControls.ISUMask
    Private WithEvents txtSgUFCNH As SUControls.ISUMask
    Private WithEvents txtLogonIntranet As SUControls.ISUMask
    Private WithEvents MskDtExpedicaoCTPSEstran As SUControls.ISUMask
    Private WithEvents MskDtExpedicaoCTPS As SUControls.ISUMask
    Private WithEvents txtnmPessoaAbreviado As SUControls.ISUMask
    Private WithEvents txtNrRegistroObito As SUControls.ISUMask
    Private WithEvents txtdsApelido As SUControls.ISUMask
    Private WithEvents TxtNmPai As SUControls.ISUMask
    Private WithEvents TxtNmMae As SUControls.ISUMask
    Private WithEvents mskNrCI As SUControls.ISUMask
    Private WithEvents txtSgEstadoCarteira As SUControls.ISUMask
    Private WithEvents txtNrIdentidade As SUControls.ISUMask
    Private WithEvents MskDtExpedicaoIdentidade As SUControls.ISUMask
    Private WithEvents TxtNmOrgaoIdentidade As SUControls.ISUMask
    Private WithEvents txtSgEstadoIdentidade As SUControls.ISUMask
    Private WithEvents mskNrTituloEleitoral As SUControls.ISUMask
    Private WithEvents mskNrZonaEleitoral As SUControls.ISUMask
    Private WithEvents mskNrSecaoEleitoral As SUControls.ISUMask
    Private WithEvents MskDtEmissaoTitEleitoral As SUControls.ISUMask
    Private WithEvents txtdsCategoriaHabilitacao As SUControls.ISUMask
    Private WithEvents mskDtValidadeHabilitacao As SUControls.ISUMask
    Private WithEvents mskDtEmissaoHabilitacao As SUControls.ISUMask
    Private WithEvents txtnmCartorio As SUControls.ISUMask
    Private WithEvents txtnrLivro As SUControls.ISUMask
    Private WithEvents txtnrFolha As SUControls.ISUMask
    Private WithEvents txtDsComplLogradouro As SUControls.ISUMask
    Private WithEvents txtNrEndereco As SUControls.ISUMask
    Private WithEvents txtNrDDD As SUControls.ISUMask
    Private WithEvents txtNrTelefone As SUControls.ISUMask
    Private WithEvents txtnrCelular As SUControls.ISUMask
    Private WithEvents txtnrTelRecado As SUControls.ISUMask
    Private WithEvents txtEmail As SUControls.ISUMask
    Private WithEvents txtEmailPessoal As SUControls.ISUMask
    Private WithEvents TxtNrCTPS As SUControls.ISUMask
    Private WithEvents TxtSerieCTPS As SUControls.ISUMask
    Private WithEvents MskDtValidadeCTPSEstrang As SUControls.ISUMask
    Private WithEvents mskcdCep As SUControls.ISUMask
    Private WithEvents cmdOk As SUControls.ISUCommandButton
    Private WithEvents optSimplificado As SUControls.ISUOptionButton
    Private WithEvents chkEspecifico As SUControls.ISUCheckBox
    Private WithEvents picDocumento As SUControls.ISUPictureBox
    Private WithEvents picEndereco As SUControls.ISUPictureBox
    Private WithEvents PicEscolaridade As SUControls.ISUPictureBox
    Private WithEvents picComplementar As SUControls.ISUPictureBox
    Private WithEvents PicEstrangeiro As SUControls.ISUPictureBox
    Private WithEvents picPessoal As SUControls.ISUPictureBox
    Private WithEvents lblMensagem As SUControls.ISULabel
    Private WithEvents lblTipoCertidao As SUControls.ISULabel
    Private WithEvents optNascimento As SUControls.ISUOptionButton
    Private WithEvents tgrSerie As SUControls.ISUGrid
    Private WithEvents DataCtl As SUControls.SUData
    Private WithEvents optCasamento As SUControls.ISUOptionButton
    Private WithEvents chkTemInvalidez As SUControls.ISUCheckBox
    Private WithEvents lbldsNivelInstrucao As SUControls.ISULabel
    Private WithEvents optCompleto As SUControls.ISUOptionButton
    Private WithEvents cbotmpResid As SUControls.ISUComboBox
End Class

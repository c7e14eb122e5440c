' Declares the instance state of a controller derived from SULibrary.SUControlador: DAO recordset
' handles, numeric codes and flags held between calls, a lazily created TCE parameter container,
' trigger and validator references, and a long set of screen controls bound with WithEvents. No
' field has an initializer, so reference fields start as Nothing, numbers at zero and Booleans at
' False until methods of the class assign them. The VB alias lets code call Microsoft.VisualBasic
' functions as VB.Name even where a member of the same name would otherwise hide them.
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
    ''' Each recordset is Nothing until a method opens or assigns it; reading a field or moving
    ''' through one before that raises NullReferenceException.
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
    ''' Short fields hold -32768 to 32767; assigning a larger value, such as a code of 40000 read
    ''' from a recordset, raises OverflowException under VB's default integer overflow checking
    ''' instead of wrapping.
    ''' </summary>
    Private locNrSegmento As Short
    Private locGravouPessoa As Short
    Private locGravouEnderecoPessoa As Short
    Private locLogradouroAnt As Double
    Private locErroExclusao As Short
    ''' <summary>
    ''' Stored as Double, which holds integers exactly up to 2^53 (about 9.0E15), so a code such as
    ''' 123456789 round-trips unchanged.
    ''' </summary>
    Private loccdPessoa As Double
    ''' <summary>
    ''' Integer reaches 2,147,483,647, a far wider range than the Short counters around it.
    ''' </summary>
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
    ''' These Booleans read False until set, so any test made before assignment takes the False
    ''' branch.
    ''' </summary>
    Private locPermiteInformacoesParciais As Boolean
    Private objEDUSoftIntegracao As clsEDUAlteracoesCadastrais
    Private locPossuiIntegracaoEDUSoft As Boolean
    Private locErro As Boolean

    Private glfClsSocialValida As clseSocialValida

    ''' <summary>
    ''' WithEvents attaches every method declared with Handles SelecaoFuncionario.X when an instance
    ''' is assigned here and detaches it when the field is reassigned or set to Nothing; events
    ''' raised by a replaced instance no longer reach this class.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Private locParametrosTCE_lazy As SULibrary.clsContainer
    ''' <summary>
    ''' The getter creates the container on first read, so this property never returns Nothing.
    ''' Setting Nothing clears it and the next read builds a fresh empty container; setting an
    ''' existing container stores that same reference, since the Is Nothing test shows clsContainer
    ''' is a reference type.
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
    ''' Both trigger fields use the ITriggerTCE interface type, so either can hold any
    ''' implementation of it.
    ''' </summary>
    Private locFactoryTriggerTCE As ITriggerTCE

    ''' <summary>
    ''' Has no creating accessor beside it, so direct reads return Nothing until a value is
    ''' assigned.
    ''' </summary>
    Private locParametrosTCEE_lazy As SULibrary.clsContainer
    Private locFactoryTriggerTCEE As ITriggerTCE

    ''' <summary>
    ''' Declared without bounds, the array is Nothing until ReDim or assignment gives it elements,
    ''' and a ReDim without Preserve discards entries already stored; the single reference on the
    ''' next line is a separate field of the same type.
    ''' </summary>
    Private objCadastrosVariavelVisual() As clsCadastroVariavelPessoaVisual
    Private objCadastroVariavelVisual As clsCadastroVariavelPessoaVisual
    Private objTipoTab As SULibrary.clsContainer

    ''' <summary>
    ''' Starts False, so a first-time test on this flag is false until a method sets it.
    ''' </summary>
    Private locPrimeiraVez As Boolean

    ''' <summary>
    ''' Ends in _lazy like the TCE container but has no accessor here, so it stays Nothing until
    ''' assigned; it is a separate field from glfClsSocialValida although both are of type
    ''' clseSocialValida.
    ''' </summary>
    Private OBJeSocialValida_lazy As clseSocialValida

    ''' <summary>
    ''' WithEvents lets Handles clauses on this grid bind whenever an instance is assigned to the
    ''' field.
    ''' </summary>
    Private WithEvents glfGridEventos As SULibrary.clsGridData
    ''' <summary>
    ''' Friend exposes each control to code in the same assembly; typing them by SUControls
    ''' interfaces lets any implementing control be assigned, and WithEvents rebinds Handles clauses
    ''' each time a field is set.
    ''' </summary>
    Friend WithEvents mskCdLogradouro As SUControls.ISUMask
    Friend WithEvents txtDsEndereco As SUControls.ISUMask
    Friend WithEvents mskNrPis As SUControls.ISUMask
    Friend WithEvents txtnmPessoa As SUControls.ISUMask
    Friend WithEvents mskDtNascimento As SUControls.ISUMask
    Friend WithEvents mskNrCarteiraprof As SUControls.ISUMask
    Friend WithEvents txtNrSerieCarteiraProf As SUControls.ISUMask
    Friend WithEvents cboDeficiente As SUControls.ISUComboBox
    Friend WithEvents CboDeclaracaoBens As SUControls.ISUComboBox
    Friend WithEvents lblDeficiente As SUControls.ISULabel
    Friend WithEvents cboTipoDeficiencia As SUControls.ISUComboBox
    Friend WithEvents txtDsObservacaoDeficiencia As SUControls.ISUMask
    Friend WithEvents cboFatorRh As SUControls.ISUComboBox
    Friend WithEvents lblFatorRH As SUControls.ISULabel
    Friend WithEvents CboLaudoInspecao As SUControls.ISUComboBox
    Friend WithEvents cboRacaCor As SUControls.ISUComboBox
    Friend WithEvents lblRacaCor As SUControls.ISULabel
    Friend WithEvents lblTipoDeficiencia As SUControls.ISULabel
    Friend WithEvents cboTipoSanguineo As SUControls.ISUComboBox
    Friend WithEvents lblTipoSanguineo As SUControls.ISULabel
    Friend WithEvents picTabs As SUControls.ISUSSTab
    ''' <summary>
    ''' ocxTab6 and DataCtl are the only controls typed by a concrete SUControls class rather than
    ''' an interface, so only instances of those classes or their subclasses fit them.
    ''' </summary>
    Friend WithEvents ocxTab6 As SUControls.SUTabAssist
    Friend WithEvents mskDtAnoChegada As SUControls.ISUMask
    Friend WithEvents lstTabela As SUControls.ISUListBox
    Friend WithEvents trgTabela As SUControls.ISUGrid
    Friend WithEvents ocxMasknmSocial As SUControls.ISUMask
    Friend WithEvents mskDtValidadeOC As SUControls.ISUMask
    Friend WithEvents mskTpVisto As SUControls.ISUMask
    Friend WithEvents txtDsTipoDoVisto As SUControls.ISULabel
    Friend WithEvents MskDtCadastroPIS As SUControls.ISUMask
    Friend WithEvents mskCdEstadoCivil As SUControls.ISUMask
    Friend WithEvents MskCdInstrucao As SUControls.ISUMask
    Friend WithEvents mskcdNacionalidade As SUControls.ISUMask
    Friend WithEvents mskcdRegimeCasamento As SUControls.ISUMask
    Friend WithEvents mskCdTipoLogradouro As SUControls.ISUMask
    Friend WithEvents mskDtExpedicaoOC As SUControls.ISUMask
    Friend WithEvents txtNrRegistroOc As SUControls.ISUMask
    Friend WithEvents mskDtExpedicaoRNE As SUControls.ISUMask
    Friend WithEvents TxtNrCIde As SUControls.ISUMask
    Friend WithEvents mskDtPrimeiraHabilitacao As SUControls.ISUMask
    Friend WithEvents mskNrCarteiraHabilitacao As SUControls.ISUMask
    Friend WithEvents MskDtValidadeCIEstrang As SUControls.ISUMask
    Friend WithEvents cmdCancel As SUControls.ISUCommandButton
    Friend WithEvents picImpressao As SUControls.ISUPictureBox
    Friend WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Friend WithEvents MskCdBairro As SUControls.ISUMask
    Friend WithEvents txtCdCidadeLogradouro As SUControls.ISUMask
    Friend WithEvents mskdtInstrucao As SUControls.ISUMask
    Friend WithEvents mskdtRegistro As SUControls.ISUMask
    Friend WithEvents mskDtObito As SUControls.ISUMask
    Friend WithEvents CmdConsultaFoto As SUControls.ISUCommandButton
    Friend WithEvents imgFuncionario As SUControls.ISUImage
    Friend WithEvents ImagemVulto As SUControls.ISUImage
    Friend WithEvents msknrRegistro As SUControls.ISUMask
    Friend WithEvents ocxOrgaoEmissoCartReserv As SUControls.ISUMask
    Friend WithEvents txtCategoriaReservista As SUControls.ISUMask
    ''' <summary>
    ''' optFem and optMasc are two independent fields; whether selecting one clears the other
    ''' depends on the container they sit in, not on these declarations.
    ''' </summary>
    Friend WithEvents optFem As SUControls.ISUOptionButton
    Friend WithEvents txtNrCarteiraReservista As SUControls.ISUMask
    Friend WithEvents txtSerieCarteiraReservista As SUControls.ISUMask
    Friend WithEvents txtCdCidadeCartReservista As SUControls.ISUMask
    Friend WithEvents MskDtEmisCartReservista As SUControls.ISUMask
    Friend WithEvents optMasc As SUControls.ISUOptionButton
    Friend WithEvents mskNrCpf As SUControls.ISUMask
    Friend WithEvents lblNmPais As SUControls.ISULabel
    Friend WithEvents TxtCdCidadeNascimento As SUControls.ISUMask
    Friend WithEvents lblNmPaisNascimento As SUControls.ISULabel
    Friend WithEvents txtCdCidadeTituloEleitoral As SUControls.ISUMask
    Friend WithEvents txtDsOrgaoEmissorOC As SUControls.ISUMask
    Friend WithEvents txtNmOrgaoEmissorRNE As SUControls.ISUMask
    Friend WithEvents txtSgUFCNH As SUControls.ISUMask
    Friend WithEvents txtLogonIntranet As SUControls.ISUMask
    Friend WithEvents MskDtExpedicaoCTPSEstran As SUControls.ISUMask
    Friend WithEvents MskDtExpedicaoCTPS As SUControls.ISUMask
    Friend WithEvents txtnmPessoaAbreviado As SUControls.ISUMask
    Friend WithEvents txtNrRegistroObito As SUControls.ISUMask
    Friend WithEvents txtdsApelido As SUControls.ISUMask
    Friend WithEvents TxtNmPai As SUControls.ISUMask
    Friend WithEvents TxtNmMae As SUControls.ISUMask
    Friend WithEvents mskNrCI As SUControls.ISUMask
    Friend WithEvents txtSgEstadoCarteira As SUControls.ISUMask
    Friend WithEvents txtNrIdentidade As SUControls.ISUMask
    Friend WithEvents MskDtExpedicaoIdentidade As SUControls.ISUMask
    Friend WithEvents TxtNmOrgaoIdentidade As SUControls.ISUMask
    Friend WithEvents txtSgEstadoIdentidade As SUControls.ISUMask
    Friend WithEvents mskNrTituloEleitoral As SUControls.ISUMask
    Friend WithEvents mskNrZonaEleitoral As SUControls.ISUMask
    Friend WithEvents mskNrSecaoEleitoral As SUControls.ISUMask
    Friend WithEvents MskDtEmissaoTitEleitoral As SUControls.ISUMask
    Friend WithEvents txtdsCategoriaHabilitacao As SUControls.ISUMask
    Friend WithEvents mskDtValidadeHabilitacao As SUControls.ISUMask
    Friend WithEvents mskDtEmissaoHabilitacao As SUControls.ISUMask
    Friend WithEvents txtnmCartorio As SUControls.ISUMask
    Friend WithEvents txtnrLivro As SUControls.ISUMask
    Friend WithEvents txtnrFolha As SUControls.ISUMask
    Friend WithEvents txtDsComplLogradouro As SUControls.ISUMask
    Friend WithEvents txtNrEndereco As SUControls.ISUMask
    Friend WithEvents txtNrDDD As SUControls.ISUMask
    Friend WithEvents txtNrTelefone As SUControls.ISUMask
    Friend WithEvents txtnrCelular As SUControls.ISUMask
    Friend WithEvents txtnrTelRecado As SUControls.ISUMask
    Friend WithEvents txtEmail As SUControls.ISUMask
    Friend WithEvents txtEmailPessoal As SUControls.ISUMask
    Friend WithEvents TxtNrCTPS As SUControls.ISUMask
    Friend WithEvents TxtSerieCTPS As SUControls.ISUMask
    Friend WithEvents MskDtValidadeCTPSEstrang As SUControls.ISUMask
    Friend WithEvents mskcdCep As SUControls.ISUMask
    Friend WithEvents cmdOk As SUControls.ISUCommandButton
    ''' <summary>
    ''' Option buttons and check boxes like these expose their state only through their control
    ''' instances, so reading them before the screen assigns the fields raises
    ''' NullReferenceException.
    ''' </summary>
    Friend WithEvents optSimplificado As SUControls.ISUOptionButton
    Friend WithEvents chkEspecifico As SUControls.ISUCheckBox
    Friend WithEvents picDocumento As SUControls.ISUPictureBox
    Friend WithEvents picEndereco As SUControls.ISUPictureBox
    Friend WithEvents PicEscolaridade As SUControls.ISUPictureBox
    Friend WithEvents picComplementar As SUControls.ISUPictureBox
    Friend WithEvents PicEstrangeiro As SUControls.ISUPictureBox
    Friend WithEvents picPessoal As SUControls.ISUPictureBox
    Friend WithEvents lblMensagem As SUControls.ISULabel
    Friend WithEvents lblTipoCertidao As SUControls.ISULabel
    Friend WithEvents optNascimento As SUControls.ISUOptionButton
    Friend WithEvents tgrSerie As SUControls.ISUGrid
    Friend WithEvents DataCtl As SUControls.SUData
    Friend WithEvents optCasamento As SUControls.ISUOptionButton
    Friend WithEvents chkTemInvalidez As SUControls.ISUCheckBox
    Friend WithEvents lbldsNivelInstrucao As SUControls.ISULabel
    Friend WithEvents optCompleto As SUControls.ISUOptionButton
    ''' <summary>
    ''' Like every control above, this combo box is Nothing until assigned, so handlers must not
    ''' assume it exists before the screen is built.
    ''' </summary>
    Friend WithEvents cbotmpResid As SUControls.ISUComboBox
End Class

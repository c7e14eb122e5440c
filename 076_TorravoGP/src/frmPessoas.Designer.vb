Imports VBLibrary

Partial Class frmPessoa
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrPessoa)

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPessoa))
        Me.CmdConsultaFoto = New SUControls.SUCommandButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtnmPessoa = New SUControls.SUMask()
        Me.Panel3D1 = New SUControls.SUPictureBox()
        Me.imgFuncionario = New SUControls.SUImage()
        Me.DataCtl = New SUControls.SUData()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picPessoal = New SUControls.SUPictureBox()
        Me.lblMensagem = New SUControls.SULabel()
        Me.ocxTab1 = New SUControls.SUTabAssist()
        Me.optMasc = New SUControls.SUOptionButton()
        Me.mskDtObito = New SUControls.SUMask()
        Me.txtdsApelido = New SUControls.SUMask()
        Me.txtnmPessoaAbreviado = New SUControls.SUMask()
        Me.mskcdNacionalidade = New SUControls.SUMask()
        Me.mskCdEstadoCivil = New SUControls.SUMask()
        Me.mskDtNascimento = New SUControls.SUMask()
        Me.TxtCdCidadeNascimento = New SUControls.SUMask()
        Me.TxtNmPai = New SUControls.SUMask()
        Me.TxtNmMae = New SUControls.SUMask()
        Me.optFem = New SUControls.SUOptionButton()
        Me.mskcdRegimeCasamento = New SUControls.SUMask()
        Me.txtNrRegistroObito = New SUControls.SUMask()
        Me.ocxMasknmSocial = New SUControls.SUMask()
        Me.lblNmPaisNascimento = New SUControls.SULabel()
        Me.Label100 = New SUControls.SULabel()
        Me.Label141 = New SUControls.SULabel()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picDocumento = New SUControls.SUPictureBox()
        Me.Frame6 = New SUControls.SUFrame()
        Me.ocxTab2 = New SUControls.SUTabAssist()
        Me.txtNrRegistroOc = New SUControls.SUMask()
        Me.txtDsOrgaoEmissorOC = New SUControls.SUMask()
        Me.mskDtExpedicaoOC = New SUControls.SUMask()
        Me.mskDtValidadeOC = New SUControls.SUMask()
        Me.Frame5 = New SUControls.SUFrame()
        Me.mskDtEmissaoHabilitacao = New SUControls.SUMask()
        Me.mskDtValidadeHabilitacao = New SUControls.SUMask()
        Me.txtdsCategoriaHabilitacao = New SUControls.SUMask()
        Me.mskNrCarteiraHabilitacao = New SUControls.SUMask()
        Me.Option3D4 = New SUControls.SUOptionButton()
        Me.txtSgUFCNH = New SUControls.SUMask()
        Me.mskDtPrimeiraHabilitacao = New SUControls.SUMask()
        Me.Frame3 = New SUControls.SUFrame()
        Me.MskDtEmisCartReservista = New SUControls.SUMask()
        Me.txtCdCidadeCartReservista = New SUControls.SUMask()
        Me.txtSerieCarteiraReservista = New SUControls.SUMask()
        Me.txtCategoriaReservista = New SUControls.SUMask()
        Me.txtNrCarteiraReservista = New SUControls.SUMask()
        Me.Option3D2 = New SUControls.SUOptionButton()
        Me.ocxOrgaoEmissoCartReserv = New SUControls.SUMask()
        Me.Frame2 = New SUControls.SUFrame()
        Me.MskDtEmissaoTitEleitoral = New SUControls.SUMask()
        Me.txtCdCidadeTituloEleitoral = New SUControls.SUMask()
        Me.mskNrSecaoEleitoral = New SUControls.SUMask()
        Me.mskNrZonaEleitoral = New SUControls.SUMask()
        Me.mskNrTituloEleitoral = New SUControls.SUMask()
        Me.Option3D1 = New SUControls.SUOptionButton()
        Me.Frame4 = New SUControls.SUFrame()
        Me.txtSgEstadoIdentidade = New SUControls.SUMask()
        Me.TxtNmOrgaoIdentidade = New SUControls.SUMask()
        Me.MskDtExpedicaoIdentidade = New SUControls.SUMask()
        Me.txtNrIdentidade = New SUControls.SUMask()
        Me.Option3D3 = New SUControls.SUOptionButton()
        Me.mskNrCI = New SUControls.SUMask()
        Me.txtNrSerieCarteiraProf = New SUControls.SUMask()
        Me.mskNrPis = New SUControls.SUMask()
        Me.mskNrCpf = New SUControls.SUMask()
        Me.txtSgEstadoCarteira = New SUControls.SUMask()
        Me.MskDtExpedicaoCTPS = New SUControls.SUMask()
        Me.MskDtCadastroPIS = New SUControls.SUMask()
        Me.mskNrCarteiraprof = New SUControls.SUMask()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.picComplementar = New SUControls.SUPictureBox()
        Me.chkTemInvalidez = New SUControls.SUCheckBox()
        Me.txtDsObservacaoDeficiencia = New SUControls.SUMask()
        Me.CboLaudoInspecao = New SUControls.SUComboBox()
        Me.CboDeclaracaoBens = New SUControls.SUComboBox()
        Me.fraCertidoes = New SUControls.SUFrame()
        Me.ocxTab3 = New SUControls.SUTabAssist()
        Me.optCasamento = New SUControls.SUOptionButton()
        Me.optNascimento = New SUControls.SUOptionButton()
        Me.mskdtRegistro = New SUControls.SUMask()
        Me.txtnrLivro = New SUControls.SUMask()
        Me.msknrRegistro = New SUControls.SUMask()
        Me.txtnmCartorio = New SUControls.SUMask()
        Me.txtnrFolha = New SUControls.SUMask()
        Me.lblTipoCertidao = New SUControls.SULabel()
        Me.cboTipoDeficiencia = New SUControls.SUComboBox()
        Me.cboFatorRh = New SUControls.SUComboBox()
        Me.cboTipoSanguineo = New SUControls.SUComboBox()
        Me.cboRacaCor = New SUControls.SUComboBox()
        Me.cboDeficiente = New SUControls.SUComboBox()
        Me.Label4 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.lblTipoDeficiencia = New SUControls.SULabel()
        Me.lblFatorRH = New SUControls.SULabel()
        Me.lblTipoSanguineo = New SUControls.SULabel()
        Me.lblRacaCor = New SUControls.SULabel()
        Me.lblDeficiente = New SUControls.SULabel()
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage()
        Me.picEndereco = New SUControls.SUPictureBox()
        Me.ocxTab4 = New SUControls.SUTabAssist()
        Me.txtEmailPessoal = New SUControls.SUMask()
        Me.txtnrCelular = New SUControls.SUMask()
        Me.txtCdCidadeLogradouro = New SUControls.SUMask()
        Me.MskCdBairro = New SUControls.SUMask()
        Me.txtDsEndereco = New SUControls.SUMask()
        Me.mskCdLogradouro = New SUControls.SUMask()
        Me.mskcdCep = New SUControls.SUMask()
        Me.txtDsComplLogradouro = New SUControls.SUMask()
        Me.txtEmail = New SUControls.SUMask()
        Me.txtNrEndereco = New SUControls.SUMask()
        Me.txtNrDDD = New SUControls.SUMask()
        Me.txtNrTelefone = New SUControls.SUMask()
        Me.txtnrTelRecado = New SUControls.SUMask()
        Me.txtLogonIntranet = New SUControls.SUMask()
        Me.mskCdTipoLogradouro = New SUControls.SUMask()
        Me.Label101 = New SUControls.SULabel()
        Me.lblNmPais = New SUControls.SULabel()
        Me.picTabs_TabPage4 = New System.Windows.Forms.TabPage()
        Me.PicEscolaridade = New SUControls.SUPictureBox()
        Me.tgrSerie = New SUControls.SUGrid()
        Me.ocxTab5 = New SUControls.SUTabAssist()
        Me.mskdtInstrucao = New SUControls.SUMask()
        Me.MskCdInstrucao = New SUControls.SUMask()
        Me.lbldsNivelInstrucao = New SUControls.SULabel()
        Me.picTabs_TabPage5 = New System.Windows.Forms.TabPage()
        Me.PicEstrangeiro = New SUControls.SUPictureBox()
        Me.cbotmpResid = New SUControls.SUComboBox()
        Me.lblTempoResidencia = New SUControls.SULabel()
        Me.ocxTab6 = New SUControls.SUTabAssist()
        Me.mskTpVisto = New SUControls.SUMask()
        Me.mskDtAnoChegada = New SUControls.SUMask()
        Me.TxtNrCIde = New SUControls.SUMask()
        Me.MskDtValidadeCIEstrang = New SUControls.SUMask()
        Me.TxtNrCTPS = New SUControls.SUMask()
        Me.MskDtValidadeCTPSEstrang = New SUControls.SUMask()
        Me.TxtSerieCTPS = New SUControls.SUMask()
        Me.MskDtExpedicaoCTPSEstran = New SUControls.SUMask()
        Me.txtNmOrgaoEmissorRNE = New SUControls.SUMask()
        Me.mskDtExpedicaoRNE = New SUControls.SUMask()
        Me.txtDsTipoDoVisto = New SUControls.SULabel()
        Me.picTabs_TabPage6 = New System.Windows.Forms.TabPage()
        Me.trgTabela = New SUControls.SUGrid()
        Me.lstTabela = New SUControls.SUListBox()
        Me.picImpressao = New SUControls.SUPictureBox()
        Me.cmdCancel = New SUControls.SUCommandButton()
        Me.cmdOk = New SUControls.SUCommandButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.chkEspecifico = New SUControls.SUCheckBox()
        Me.optSimplificado = New SUControls.SUOptionButton()
        Me.optCompleto = New SUControls.SUOptionButton()
        Me.Label113 = New SUControls.SULabel()
        Me.Label114 = New SUControls.SULabel()
        Me.Label153 = New SUControls.SULabel()
        Me.ImagemVulto = New SUControls.SUImage()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmPessoa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel3D1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3D1.SuspendLayout()
        CType(Me.imgFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataCtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPessoal.SuspendLayout()
        CType(Me.mskDtObito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsApelido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmPessoaAbreviado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdNacionalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdEstadoCivil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtNascimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtCdCidadeNascimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtNmPai, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtNmMae, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdRegimeCasamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrRegistroObito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ocxMasknmSocial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picDocumento.SuspendLayout()
        Me.Frame6.SuspendLayout()
        CType(Me.txtNrRegistroOc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsOrgaoEmissorOC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtExpedicaoOC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtValidadeOC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame5.SuspendLayout()
        CType(Me.mskDtEmissaoHabilitacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtValidadeHabilitacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsCategoriaHabilitacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCarteiraHabilitacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSgUFCNH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPrimeiraHabilitacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.MskDtEmisCartReservista, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdCidadeCartReservista, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSerieCarteiraReservista, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCategoriaReservista, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrCarteiraReservista, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ocxOrgaoEmissoCartReserv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.MskDtEmissaoTitEleitoral, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdCidadeTituloEleitoral, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrSecaoEleitoral, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrZonaEleitoral, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrTituloEleitoral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame4.SuspendLayout()
        CType(Me.txtSgEstadoIdentidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtNmOrgaoIdentidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtExpedicaoIdentidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrIdentidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrSerieCarteiraProf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrPis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCpf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSgEstadoCarteira, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtExpedicaoCTPS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtCadastroPIS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCarteiraprof, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.picComplementar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picComplementar.SuspendLayout()
        CType(Me.txtDsObservacaoDeficiencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraCertidoes.SuspendLayout()
        CType(Me.mskdtRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrLivro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmCartorio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrFolha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage3.SuspendLayout()
        CType(Me.picEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picEndereco.SuspendLayout()
        CType(Me.txtEmailPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrCelular, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdCidadeLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsComplLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrDDD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrTelefone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrTelRecado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLogonIntranet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTipoLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage4.SuspendLayout()
        CType(Me.PicEscolaridade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicEscolaridade.SuspendLayout()
        CType(Me.tgrSerie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInstrucao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdInstrucao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage5.SuspendLayout()
        CType(Me.PicEstrangeiro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicEstrangeiro.SuspendLayout()
        CType(Me.mskTpVisto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAnoChegada, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtNrCIde, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtValidadeCIEstrang, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtNrCTPS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtValidadeCTPSEstrang, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtSerieCTPS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtExpedicaoCTPSEstran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmOrgaoEmissorRNE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtExpedicaoRNE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage6.SuspendLayout()
        CType(Me.trgTabela, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picImpressao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picImpressao.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.ImagemVulto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdConsultaFoto
        '
        Me.CmdConsultaFoto.BackColor = System.Drawing.SystemColors.Control
        Me.CmdConsultaFoto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdConsultaFoto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdConsultaFoto.Location = New System.Drawing.Point(726, 228)
        Me.CmdConsultaFoto.Name = "CmdConsultaFoto"
        Me.CmdConsultaFoto.Size = New System.Drawing.Size(49, 21)
        Me.CmdConsultaFoto.TabIndex = 97
        Me.CmdConsultaFoto.TabStop = False
        Me.CmdConsultaFoto.Text = "Fo&to"
        Me.CmdConsultaFoto.UseMaskColor = True
        Me.CmdConsultaFoto.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(778, 39)
        Me.sbbButtonBar.TabIndex = 136
        '
        'txtnmPessoa
        '
        Me.txtnmPessoa.ConsiderNullAsZero = False
        Me.txtnmPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmPessoa.HelpButton = True
        Me.txtnmPessoa.KeyPreview = True
        Me.txtnmPessoa.Location = New System.Drawing.Point(39, 44)
        Me.txtnmPessoa.MaxLength = 50
        Me.txtnmPessoa.Name = "txtnmPessoa"
        Me.txtnmPessoa.Size = New System.Drawing.Size(515, 20)
        Me.txtnmPessoa.TabIndex = 0
        '
        'Panel3D1
        '
        Me.Panel3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3D1.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.Panel3D1.Controls.Add(Me.imgFuncionario)
        Me.Panel3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel3D1.ForeColor = System.Drawing.SystemColors.Control
        Me.Panel3D1.Location = New System.Drawing.Point(661, 75)
        Me.Panel3D1.Name = "Panel3D1"
        Me.Panel3D1.Size = New System.Drawing.Size(116, 152)
        Me.Panel3D1.TabIndex = 146
        Me.Panel3D1.TabStop = False
        '
        'imgFuncionario
        '
        Me.imgFuncionario.DataSource = Me.DataCtl
        Me.imgFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.imgFuncionario.Location = New System.Drawing.Point(2, 2)
        Me.imgFuncionario.Name = "imgFuncionario"
        Me.imgFuncionario.Size = New System.Drawing.Size(112, 148)
        Me.imgFuncionario.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgFuncionario.TabIndex = 0
        Me.imgFuncionario.TabStop = False
        '
        'DataCtl
        '
        Me.DataCtl.Align = VBRUN.AlignConstants.vbAlignNone
        Me.DataCtl.Caption = " "
        Me.DataCtl.Connect = "Access 2000;"
        Me.DataCtl.DragMode = VBRUN.DragModeConstants.vbAutomatic
        Me.DataCtl.Exclusive = True
        Me.DataCtl.Location = New System.Drawing.Point(830, 4)
        Me.DataCtl.MinimumSize = New System.Drawing.Size(100, 24)
        Me.DataCtl.Name = "DataCtl"
        Me.DataCtl.RecordPointer = 0
        Me.DataCtl.RecordSource = "select * from foto"
        Me.DataCtl.RefreshPending = True
        Me.DataCtl.Size = New System.Drawing.Size(100, 29)
        Me.DataCtl.TabIndex = 16
        Me.DataCtl.ToolTipText = ""
        Me.DataCtl.Visible = False
        '
        'picTabs
        '
        Me.picTabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage4)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage5)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage6)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(3, 73)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(653, 394)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = 0S
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 122
        Me.picTabs.TabMaxWidth = 0.0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picPessoal)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(645, 366)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Pessoal"
        '
        'picPessoal
        '
        Me.picPessoal.BackColor = System.Drawing.Color.Cyan
        Me.picPessoal.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.picPessoal.Controls.Add(Me.lblMensagem)
        Me.picPessoal.Controls.Add(Me.ocxTab1)
        Me.picPessoal.Controls.Add(Me.optMasc)
        Me.picPessoal.Controls.Add(Me.mskDtObito)
        Me.picPessoal.Controls.Add(Me.txtdsApelido)
        Me.picPessoal.Controls.Add(Me.txtnmPessoaAbreviado)
        Me.picPessoal.Controls.Add(Me.mskcdNacionalidade)
        Me.picPessoal.Controls.Add(Me.mskCdEstadoCivil)
        Me.picPessoal.Controls.Add(Me.mskDtNascimento)
        Me.picPessoal.Controls.Add(Me.TxtCdCidadeNascimento)
        Me.picPessoal.Controls.Add(Me.TxtNmPai)
        Me.picPessoal.Controls.Add(Me.TxtNmMae)
        Me.picPessoal.Controls.Add(Me.optFem)
        Me.picPessoal.Controls.Add(Me.DataCtl)
        Me.picPessoal.Controls.Add(Me.mskcdRegimeCasamento)
        Me.picPessoal.Controls.Add(Me.txtNrRegistroObito)
        Me.picPessoal.Controls.Add(Me.ocxMasknmSocial)
        Me.picPessoal.Controls.Add(Me.lblNmPaisNascimento)
        Me.picPessoal.Controls.Add(Me.Label100)
        Me.picPessoal.Controls.Add(Me.Label141)
        Me.picPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPessoal.ForeColor = System.Drawing.SystemColors.Control
        Me.picPessoal.Location = New System.Drawing.Point(4, 4)
        Me.picPessoal.Name = "picPessoal"
        Me.picPessoal.Size = New System.Drawing.Size(635, 356)
        Me.picPessoal.TabIndex = 1
        '
        'lblMensagem
        '
        Me.lblMensagem.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMensagem.BackColor = System.Drawing.SystemColors.Control
        Me.lblMensagem.BorderStyle = VB6BorderStyleConstants.vbFixedSingle
        Me.lblMensagem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensagem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMensagem.Location = New System.Drawing.Point(156, 325)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(355, 19)
        Me.lblMensagem.TabIndex = 143
        Me.lblMensagem.Text = "* Campos obrigatórios estão sublinhados."
        Me.lblMensagem.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ocxTab1
        '
        Me.ocxTab1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab1.Location = New System.Drawing.Point(183, 294)
        Me.ocxTab1.Name = "ocxTab1"
        Me.ocxTab1.Size = New System.Drawing.Size(57, 13)
        Me.ocxTab1.TabIndex = 15
        Me.ocxTab1.TabObject = "picTabs"
        Me.ocxTab1.TabPage = 0S
        '
        'optMasc
        '
        Me.optMasc.BackColor = System.Drawing.SystemColors.Control
        Me.optMasc.Checked = True
        Me.optMasc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMasc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMasc.Location = New System.Drawing.Point(156, 116)
        Me.optMasc.Name = "optMasc"
        Me.optMasc.Size = New System.Drawing.Size(85, 18)
        Me.optMasc.TabIndex = 7
        Me.optMasc.TabStop = True
        Me.optMasc.Text = "&Masculino"
        Me.optMasc.UseVisualStyleBackColor = False
        '
        'mskDtObito
        '
        Me.mskDtObito.Caption = "Data de Óbito:"
        Me.mskDtObito.ConsiderNullAsZero = False
        Me.mskDtObito.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtObito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtObito.HelpButton = True
        Me.mskDtObito.KeyPreview = True
        Me.mskDtObito.Location = New System.Drawing.Point(72, 60)
        Me.mskDtObito.Mask = "DD/MM/YYYY"
        Me.mskDtObito.Name = "mskDtObito"
        Me.mskDtObito.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtObito.Size = New System.Drawing.Size(182, 20)
        Me.mskDtObito.TabIndex = 4
        Me.mskDtObito.Tag = "2"
        Me.mskDtObito.Version = SUControls.SUMaskButton.Help
        '
        'txtdsApelido
        '
        Me.txtdsApelido.Caption = "Apelido:"
        Me.txtdsApelido.ConsiderNullAsZero = False
        Me.txtdsApelido.Enabled = False
        Me.txtdsApelido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsApelido.KeyPreview = True
        Me.txtdsApelido.Location = New System.Drawing.Point(332, 60)
        Me.txtdsApelido.MaxLength = 15
        Me.txtdsApelido.Name = "txtdsApelido"
        Me.txtdsApelido.Size = New System.Drawing.Size(251, 20)
        Me.txtdsApelido.TabIndex = 5
        Me.txtdsApelido.Tag = "3"
        '
        'txtnmPessoaAbreviado
        '
        Me.txtnmPessoaAbreviado.Caption = "Nome Reduzido:"
        Me.txtnmPessoaAbreviado.ConsiderNullAsZero = False
        Me.txtnmPessoaAbreviado.Enabled = False
        Me.txtnmPessoaAbreviado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmPessoaAbreviado.KeyPreview = True
        Me.txtnmPessoaAbreviado.Location = New System.Drawing.Point(292, 33)
        Me.txtnmPessoaAbreviado.MaxLength = 30
        Me.txtnmPessoaAbreviado.Name = "txtnmPessoaAbreviado"
        Me.txtnmPessoaAbreviado.Size = New System.Drawing.Size(291, 20)
        Me.txtnmPessoaAbreviado.TabIndex = 3
        Me.txtnmPessoaAbreviado.Tag = "1"
        '
        'mskcdNacionalidade
        '
        Me.mskcdNacionalidade.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdNacionalidade.Caption = "Nacionalidade:"
        Me.mskcdNacionalidade.ConsiderNullAsZero = False
        Me.mskcdNacionalidade.DataType = SUControls.SUMaskDataType.[String]
        Me.mskcdNacionalidade.DescriptionLength = 35
        Me.mskcdNacionalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNacionalidade.HelpButton = True
        Me.mskcdNacionalidade.KeyPreview = True
        Me.mskcdNacionalidade.Location = New System.Drawing.Point(73, 182)
        Me.mskcdNacionalidade.Mask = "##"
        Me.mskcdNacionalidade.Name = "mskcdNacionalidade"
        Me.mskcdNacionalidade.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdNacionalidade.Size = New System.Drawing.Size(533, 20)
        Me.mskcdNacionalidade.TabIndex = 10
        '
        'mskCdEstadoCivil
        '
        Me.mskCdEstadoCivil.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdEstadoCivil.Caption = "Estado Civil:"
        Me.mskCdEstadoCivil.ConsiderNullAsZero = False
        Me.mskCdEstadoCivil.DataType = SUControls.SUMaskDataType.[String]
        Me.mskCdEstadoCivil.DescriptionLength = 36
        Me.mskCdEstadoCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEstadoCivil.HelpButton = True
        Me.mskCdEstadoCivil.KeyPreview = True
        Me.mskCdEstadoCivil.Location = New System.Drawing.Point(85, 258)
        Me.mskCdEstadoCivil.Mask = "#0"
        Me.mskCdEstadoCivil.Name = "mskCdEstadoCivil"
        Me.mskCdEstadoCivil.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdEstadoCivil.Size = New System.Drawing.Size(521, 20)
        Me.mskCdEstadoCivil.TabIndex = 13
        Me.mskCdEstadoCivil.Tag = "7"
        '
        'mskDtNascimento
        '
        Me.mskDtNascimento.Caption = "Data de Nascimento:"
        Me.mskDtNascimento.ConsiderNullAsZero = False
        Me.mskDtNascimento.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtNascimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtNascimento.HelpButton = True
        Me.mskDtNascimento.KeyPreview = True
        Me.mskDtNascimento.Location = New System.Drawing.Point(44, 33)
        Me.mskDtNascimento.Mask = "DD/MM/YYYY"
        Me.mskDtNascimento.Name = "mskDtNascimento"
        Me.mskDtNascimento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtNascimento.Size = New System.Drawing.Size(210, 20)
        Me.mskDtNascimento.TabIndex = 2
        Me.mskDtNascimento.Version = SUControls.SUMaskButton.Help
        '
        'TxtCdCidadeNascimento
        '
        Me.TxtCdCidadeNascimento.Alignment = SUControls.SUMaskAlignment.Left
        Me.TxtCdCidadeNascimento.Caption = "Cidade:"
        Me.TxtCdCidadeNascimento.ConsiderNullAsZero = False
        Me.TxtCdCidadeNascimento.DataType = SUControls.SUMaskDataType.[String]
        Me.TxtCdCidadeNascimento.DescriptionLength = 35
        Me.TxtCdCidadeNascimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCdCidadeNascimento.HelpButton = True
        Me.TxtCdCidadeNascimento.KeyPreview = True
        Me.TxtCdCidadeNascimento.Location = New System.Drawing.Point(109, 136)
        Me.TxtCdCidadeNascimento.Mask = "####0"
        Me.TxtCdCidadeNascimento.Name = "TxtCdCidadeNascimento"
        Me.TxtCdCidadeNascimento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.TxtCdCidadeNascimento.Size = New System.Drawing.Size(497, 20)
        Me.TxtCdCidadeNascimento.TabIndex = 9
        Me.TxtCdCidadeNascimento.Tag = "4"
        '
        'TxtNmPai
        '
        Me.TxtNmPai.Caption = "Pai:"
        Me.TxtNmPai.ConsiderNullAsZero = False
        Me.TxtNmPai.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNmPai.KeyPreview = True
        Me.TxtNmPai.Location = New System.Drawing.Point(125, 208)
        Me.TxtNmPai.MaxLength = 50
        Me.TxtNmPai.Name = "TxtNmPai"
        Me.TxtNmPai.Size = New System.Drawing.Size(458, 20)
        Me.TxtNmPai.TabIndex = 11
        Me.TxtNmPai.Tag = "5"
        '
        'TxtNmMae
        '
        Me.TxtNmMae.Caption = "Mãe:"
        Me.TxtNmMae.ConsiderNullAsZero = False
        Me.TxtNmMae.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNmMae.KeyPreview = True
        Me.TxtNmMae.Location = New System.Drawing.Point(121, 234)
        Me.TxtNmMae.MaxLength = 50
        Me.TxtNmMae.Name = "TxtNmMae"
        Me.TxtNmMae.Size = New System.Drawing.Size(462, 20)
        Me.TxtNmMae.TabIndex = 12
        Me.TxtNmMae.Tag = "6"
        '
        'optFem
        '
        Me.optFem.BackColor = System.Drawing.SystemColors.Control
        Me.optFem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFem.Location = New System.Drawing.Point(260, 116)
        Me.optFem.Name = "optFem"
        Me.optFem.Size = New System.Drawing.Size(81, 18)
        Me.optFem.TabIndex = 8
        Me.optFem.Text = "&Feminino"
        Me.optFem.UseVisualStyleBackColor = False
        '
        'mskcdRegimeCasamento
        '
        Me.mskcdRegimeCasamento.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdRegimeCasamento.Caption = "Regime de Casamento:"
        Me.mskcdRegimeCasamento.ConsiderNullAsZero = False
        Me.mskcdRegimeCasamento.DataType = SUControls.SUMaskDataType.[String]
        Me.mskcdRegimeCasamento.DescriptionLength = 36
        Me.mskcdRegimeCasamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdRegimeCasamento.HelpButton = True
        Me.mskcdRegimeCasamento.KeyPreview = True
        Me.mskcdRegimeCasamento.Location = New System.Drawing.Point(33, 282)
        Me.mskcdRegimeCasamento.Mask = "#0"
        Me.mskcdRegimeCasamento.Name = "mskcdRegimeCasamento"
        Me.mskcdRegimeCasamento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdRegimeCasamento.Size = New System.Drawing.Size(573, 20)
        Me.mskcdRegimeCasamento.TabIndex = 14
        Me.mskcdRegimeCasamento.Tag = "8"
        '
        'txtNrRegistroObito
        '
        Me.txtNrRegistroObito.Caption = "Número do Registro de Óbito:"
        Me.txtNrRegistroObito.ConsiderNullAsZero = False
        Me.txtNrRegistroObito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrRegistroObito.KeyPreview = True
        Me.txtNrRegistroObito.Location = New System.Drawing.Point(4, 88)
        Me.txtNrRegistroObito.MaxLength = 32
        Me.txtNrRegistroObito.Name = "txtNrRegistroObito"
        Me.txtNrRegistroObito.Size = New System.Drawing.Size(377, 20)
        Me.txtNrRegistroObito.TabIndex = 6
        Me.txtNrRegistroObito.Tag = "5"
        '
        'ocxMasknmSocial
        '
        Me.ocxMasknmSocial.Caption = "Nome Social:"
        Me.ocxMasknmSocial.ConsiderNullAsZero = False
        Me.ocxMasknmSocial.DisableCaptionDescription = False
        Me.ocxMasknmSocial.Enabled = False
        Me.ocxMasknmSocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxMasknmSocial.KeyPreview = True
        Me.ocxMasknmSocial.Location = New System.Drawing.Point(80, 6)
        Me.ocxMasknmSocial.MaxLength = 70
        Me.ocxMasknmSocial.Name = "ocxMasknmSocial"
        Me.ocxMasknmSocial.Size = New System.Drawing.Size(503, 20)
        Me.ocxMasknmSocial.TabIndex = 1
        Me.ocxMasknmSocial.Tag = "1"
        '
        'lblNmPaisNascimento
        '
        Me.lblNmPaisNascimento.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmPaisNascimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmPaisNascimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmPaisNascimento.Location = New System.Drawing.Point(153, 163)
        Me.lblNmPaisNascimento.Name = "lblNmPaisNascimento"
        Me.lblNmPaisNascimento.Size = New System.Drawing.Size(315, 16)
        Me.lblNmPaisNascimento.TabIndex = 115
        '
        'Label100
        '
        Me.Label100.BackColor = System.Drawing.SystemColors.Control
        Me.Label100.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label100.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label100.Location = New System.Drawing.Point(64, 164)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(85, 17)
        Me.Label100.TabIndex = 116
        Me.Label100.Text = "País/UF:"
        Me.Label100.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label141
        '
        Me.Label141.AutoSize = True
        Me.Label141.BackColor = System.Drawing.SystemColors.Control
        Me.Label141.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label141.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label141.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label141.Location = New System.Drawing.Point(116, 118)
        Me.Label141.Name = "Label141"
        Me.Label141.Size = New System.Drawing.Size(34, 13)
        Me.Label141.TabIndex = 127
        Me.Label141.Text = "Sexo:"
        Me.Label141.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picDocumento)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(645, 366)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Documento"
        '
        'picDocumento
        '
        Me.picDocumento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picDocumento.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.picDocumento.Controls.Add(Me.Frame6)
        Me.picDocumento.Controls.Add(Me.Frame5)
        Me.picDocumento.Controls.Add(Me.Frame3)
        Me.picDocumento.Controls.Add(Me.Frame2)
        Me.picDocumento.Controls.Add(Me.Frame4)
        Me.picDocumento.Controls.Add(Me.mskNrCI)
        Me.picDocumento.Controls.Add(Me.txtNrSerieCarteiraProf)
        Me.picDocumento.Controls.Add(Me.mskNrPis)
        Me.picDocumento.Controls.Add(Me.mskNrCpf)
        Me.picDocumento.Controls.Add(Me.txtSgEstadoCarteira)
        Me.picDocumento.Controls.Add(Me.MskDtExpedicaoCTPS)
        Me.picDocumento.Controls.Add(Me.MskDtCadastroPIS)
        Me.picDocumento.Controls.Add(Me.mskNrCarteiraprof)
        Me.picDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDocumento.ForeColor = System.Drawing.SystemColors.Control
        Me.picDocumento.Location = New System.Drawing.Point(4, 4)
        Me.picDocumento.Name = "picDocumento"
        Me.picDocumento.Size = New System.Drawing.Size(639, 363)
        Me.picDocumento.TabIndex = 16
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.ocxTab2)
        Me.Frame6.Controls.Add(Me.txtNrRegistroOc)
        Me.Frame6.Controls.Add(Me.txtDsOrgaoEmissorOC)
        Me.Frame6.Controls.Add(Me.mskDtExpedicaoOC)
        Me.Frame6.Controls.Add(Me.mskDtValidadeOC)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(3, 298)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(632, 62)
        Me.Frame6.TabIndex = 45
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Registro do Órgão de Classe"
        '
        'ocxTab2
        '
        Me.ocxTab2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTab2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab2.Location = New System.Drawing.Point(473, 46)
        Me.ocxTab2.Name = "ocxTab2"
        Me.ocxTab2.Size = New System.Drawing.Size(57, 13)
        Me.ocxTab2.TabIndex = 49
        Me.ocxTab2.TabObject = "picTabs"
        Me.ocxTab2.TabPage = 1S
        '
        'txtNrRegistroOc
        '
        Me.txtNrRegistroOc.Caption = "Número:"
        Me.txtNrRegistroOc.ConsiderNullAsZero = False
        Me.txtNrRegistroOc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrRegistroOc.KeyPreview = True
        Me.txtNrRegistroOc.Location = New System.Drawing.Point(51, 16)
        Me.txtNrRegistroOc.MaxLength = 14
        Me.txtNrRegistroOc.Name = "txtNrRegistroOc"
        Me.txtNrRegistroOc.Size = New System.Drawing.Size(157, 20)
        Me.txtNrRegistroOc.TabIndex = 45
        Me.txtNrRegistroOc.Tag = "106"
        '
        'txtDsOrgaoEmissorOC
        '
        Me.txtDsOrgaoEmissorOC.Caption = "Orgão Emissor:"
        Me.txtDsOrgaoEmissorOC.ConsiderNullAsZero = False
        Me.txtDsOrgaoEmissorOC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsOrgaoEmissorOC.KeyPreview = True
        Me.txtDsOrgaoEmissorOC.Location = New System.Drawing.Point(320, 16)
        Me.txtDsOrgaoEmissorOC.MaxLength = 20
        Me.txtDsOrgaoEmissorOC.Name = "txtDsOrgaoEmissorOC"
        Me.txtDsOrgaoEmissorOC.Size = New System.Drawing.Size(261, 20)
        Me.txtDsOrgaoEmissorOC.TabIndex = 46
        Me.txtDsOrgaoEmissorOC.Tag = "106"
        '
        'mskDtExpedicaoOC
        '
        Me.mskDtExpedicaoOC.Caption = "Data de Emissão:"
        Me.mskDtExpedicaoOC.ConsiderNullAsZero = False
        Me.mskDtExpedicaoOC.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtExpedicaoOC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtExpedicaoOC.KeyPreview = True
        Me.mskDtExpedicaoOC.Location = New System.Drawing.Point(7, 37)
        Me.mskDtExpedicaoOC.Mask = "DD/MM/YYYY"
        Me.mskDtExpedicaoOC.Name = "mskDtExpedicaoOC"
        Me.mskDtExpedicaoOC.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtExpedicaoOC.Size = New System.Drawing.Size(175, 20)
        Me.mskDtExpedicaoOC.TabIndex = 47
        Me.mskDtExpedicaoOC.Tag = "120"
        '
        'mskDtValidadeOC
        '
        Me.mskDtValidadeOC.Caption = "Data de Validade:"
        Me.mskDtValidadeOC.ConsiderNullAsZero = False
        Me.mskDtValidadeOC.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtValidadeOC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtValidadeOC.KeyPreview = True
        Me.mskDtValidadeOC.Location = New System.Drawing.Point(304, 37)
        Me.mskDtValidadeOC.Mask = "DD/MM/YYYY"
        Me.mskDtValidadeOC.Name = "mskDtValidadeOC"
        Me.mskDtValidadeOC.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtValidadeOC.Size = New System.Drawing.Size(179, 20)
        Me.mskDtValidadeOC.TabIndex = 48
        Me.mskDtValidadeOC.Tag = "120"
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.mskDtEmissaoHabilitacao)
        Me.Frame5.Controls.Add(Me.mskDtValidadeHabilitacao)
        Me.Frame5.Controls.Add(Me.txtdsCategoriaHabilitacao)
        Me.Frame5.Controls.Add(Me.mskNrCarteiraHabilitacao)
        Me.Frame5.Controls.Add(Me.Option3D4)
        Me.Frame5.Controls.Add(Me.txtSgUFCNH)
        Me.Frame5.Controls.Add(Me.mskDtPrimeiraHabilitacao)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(3, 236)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(632, 62)
        Me.Frame5.TabIndex = 39
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Carteira de Habilitação:"
        '
        'mskDtEmissaoHabilitacao
        '
        Me.mskDtEmissaoHabilitacao.Caption = "Data de Emissão:"
        Me.mskDtEmissaoHabilitacao.ConsiderNullAsZero = False
        Me.mskDtEmissaoHabilitacao.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtEmissaoHabilitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtEmissaoHabilitacao.KeyPreview = True
        Me.mskDtEmissaoHabilitacao.Location = New System.Drawing.Point(452, 16)
        Me.mskDtEmissaoHabilitacao.Mask = "DD/MM/YYYY"
        Me.mskDtEmissaoHabilitacao.Name = "mskDtEmissaoHabilitacao"
        Me.mskDtEmissaoHabilitacao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtEmissaoHabilitacao.Size = New System.Drawing.Size(175, 20)
        Me.mskDtEmissaoHabilitacao.TabIndex = 42
        Me.mskDtEmissaoHabilitacao.Tag = "120"
        '
        'mskDtValidadeHabilitacao
        '
        Me.mskDtValidadeHabilitacao.Caption = "Data de Validade:"
        Me.mskDtValidadeHabilitacao.ConsiderNullAsZero = False
        Me.mskDtValidadeHabilitacao.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtValidadeHabilitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtValidadeHabilitacao.KeyPreview = True
        Me.mskDtValidadeHabilitacao.Location = New System.Drawing.Point(264, 16)
        Me.mskDtValidadeHabilitacao.Mask = "DD/MM/YYYY"
        Me.mskDtValidadeHabilitacao.Name = "mskDtValidadeHabilitacao"
        Me.mskDtValidadeHabilitacao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtValidadeHabilitacao.Size = New System.Drawing.Size(179, 20)
        Me.mskDtValidadeHabilitacao.TabIndex = 41
        Me.mskDtValidadeHabilitacao.Tag = "119"
        '
        'txtdsCategoriaHabilitacao
        '
        Me.txtdsCategoriaHabilitacao.Caption = "Categ.:"
        Me.txtdsCategoriaHabilitacao.ConsiderNullAsZero = False
        Me.txtdsCategoriaHabilitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCategoriaHabilitacao.KeyPreview = True
        Me.txtdsCategoriaHabilitacao.Location = New System.Drawing.Point(174, 16)
        Me.txtdsCategoriaHabilitacao.MaxLength = 2
        Me.txtdsCategoriaHabilitacao.Name = "txtdsCategoriaHabilitacao"
        Me.txtdsCategoriaHabilitacao.Size = New System.Drawing.Size(85, 20)
        Me.txtdsCategoriaHabilitacao.TabIndex = 40
        Me.txtdsCategoriaHabilitacao.Tag = "118"
        '
        'mskNrCarteiraHabilitacao
        '
        Me.mskNrCarteiraHabilitacao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrCarteiraHabilitacao.Caption = "Número:"
        Me.mskNrCarteiraHabilitacao.ConsiderNullAsZero = False
        Me.mskNrCarteiraHabilitacao.DataType = SUControls.SUMaskDataType.[String]
        Me.mskNrCarteiraHabilitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCarteiraHabilitacao.KeyPreview = True
        Me.mskNrCarteiraHabilitacao.Location = New System.Drawing.Point(6, 16)
        Me.mskNrCarteiraHabilitacao.Mask = "##############0"
        Me.mskNrCarteiraHabilitacao.Name = "mskNrCarteiraHabilitacao"
        Me.mskNrCarteiraHabilitacao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrCarteiraHabilitacao.Size = New System.Drawing.Size(163, 20)
        Me.mskNrCarteiraHabilitacao.TabIndex = 39
        Me.mskNrCarteiraHabilitacao.Tag = "117"
        '
        'Option3D4
        '
        Me.Option3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Option3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option3D4.Location = New System.Drawing.Point(38, 80)
        Me.Option3D4.Name = "Option3D4"
        Me.Option3D4.Size = New System.Drawing.Size(109, 23)
        Me.Option3D4.TabIndex = 100
        Me.Option3D4.TabStop = True
        Me.Option3D4.Text = "Completo"
        Me.Option3D4.UseVisualStyleBackColor = False
        '
        'txtSgUFCNH
        '
        Me.txtSgUFCNH.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.txtSgUFCNH.Caption = "U.F.:"
        Me.txtSgUFCNH.ConsiderNullAsZero = False
        Me.txtSgUFCNH.DescriptionLength = 24
        Me.txtSgUFCNH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSgUFCNH.HelpButton = True
        Me.txtSgUFCNH.KeyPreview = True
        Me.txtSgUFCNH.Location = New System.Drawing.Point(22, 38)
        Me.txtSgUFCNH.MaxLength = 2
        Me.txtSgUFCNH.Name = "txtSgUFCNH"
        Me.txtSgUFCNH.Size = New System.Drawing.Size(372, 20)
        Me.txtSgUFCNH.TabIndex = 43
        Me.txtSgUFCNH.Tag = "121"
        '
        'mskDtPrimeiraHabilitacao
        '
        Me.mskDtPrimeiraHabilitacao.Caption = "Data da primeira habilitação:"
        Me.mskDtPrimeiraHabilitacao.ConsiderNullAsZero = False
        Me.mskDtPrimeiraHabilitacao.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtPrimeiraHabilitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPrimeiraHabilitacao.KeyPreview = True
        Me.mskDtPrimeiraHabilitacao.Location = New System.Drawing.Point(400, 38)
        Me.mskDtPrimeiraHabilitacao.Mask = "DD/MM/YYYY"
        Me.mskDtPrimeiraHabilitacao.Name = "mskDtPrimeiraHabilitacao"
        Me.mskDtPrimeiraHabilitacao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtPrimeiraHabilitacao.Size = New System.Drawing.Size(227, 20)
        Me.mskDtPrimeiraHabilitacao.TabIndex = 44
        Me.mskDtPrimeiraHabilitacao.Tag = "122"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.MskDtEmisCartReservista)
        Me.Frame3.Controls.Add(Me.txtCdCidadeCartReservista)
        Me.Frame3.Controls.Add(Me.txtSerieCarteiraReservista)
        Me.Frame3.Controls.Add(Me.txtCategoriaReservista)
        Me.Frame3.Controls.Add(Me.txtNrCarteiraReservista)
        Me.Frame3.Controls.Add(Me.Option3D2)
        Me.Frame3.Controls.Add(Me.ocxOrgaoEmissoCartReserv)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(3, 177)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(632, 58)
        Me.Frame3.TabIndex = 33
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Carteira de Reservista:"
        '
        'MskDtEmisCartReservista
        '
        Me.MskDtEmisCartReservista.Caption = "Data de Emissão:"
        Me.MskDtEmisCartReservista.ConsiderNullAsZero = False
        Me.MskDtEmisCartReservista.DataType = SUControls.SUMaskDataType.Data
        Me.MskDtEmisCartReservista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtEmisCartReservista.KeyPreview = True
        Me.MskDtEmisCartReservista.Location = New System.Drawing.Point(452, 12)
        Me.MskDtEmisCartReservista.Mask = "DD/MM/YYYY"
        Me.MskDtEmisCartReservista.Name = "MskDtEmisCartReservista"
        Me.MskDtEmisCartReservista.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskDtEmisCartReservista.Size = New System.Drawing.Size(175, 20)
        Me.MskDtEmisCartReservista.TabIndex = 36
        Me.MskDtEmisCartReservista.Tag = "116"
        '
        'txtCdCidadeCartReservista
        '
        Me.txtCdCidadeCartReservista.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtCdCidadeCartReservista.Caption = "Cidade/UF:"
        Me.txtCdCidadeCartReservista.ConsiderNullAsZero = False
        Me.txtCdCidadeCartReservista.DataType = SUControls.SUMaskDataType.[String]
        Me.txtCdCidadeCartReservista.DescriptionLength = 14
        Me.txtCdCidadeCartReservista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdCidadeCartReservista.HelpButton = True
        Me.txtCdCidadeCartReservista.KeyPreview = True
        Me.txtCdCidadeCartReservista.Location = New System.Drawing.Point(340, 34)
        Me.txtCdCidadeCartReservista.Mask = "####0"
        Me.txtCdCidadeCartReservista.Name = "txtCdCidadeCartReservista"
        Me.txtCdCidadeCartReservista.Size = New System.Drawing.Size(287, 20)
        Me.txtCdCidadeCartReservista.TabIndex = 38
        Me.txtCdCidadeCartReservista.Tag = "115"
        '
        'txtSerieCarteiraReservista
        '
        Me.txtSerieCarteiraReservista.ConsiderNullAsZero = False
        Me.txtSerieCarteiraReservista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSerieCarteiraReservista.KeyPreview = True
        Me.txtSerieCarteiraReservista.Location = New System.Drawing.Point(193, 12)
        Me.txtSerieCarteiraReservista.MaxLength = 7
        Me.txtSerieCarteiraReservista.Name = "txtSerieCarteiraReservista"
        Me.txtSerieCarteiraReservista.Size = New System.Drawing.Size(60, 20)
        Me.txtSerieCarteiraReservista.TabIndex = 34
        '
        'txtCategoriaReservista
        '
        Me.txtCategoriaReservista.Caption = "Categoria:"
        Me.txtCategoriaReservista.ConsiderNullAsZero = False
        Me.txtCategoriaReservista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCategoriaReservista.KeyPreview = True
        Me.txtCategoriaReservista.Location = New System.Drawing.Point(267, 12)
        Me.txtCategoriaReservista.MaxLength = 20
        Me.txtCategoriaReservista.Name = "txtCategoriaReservista"
        Me.txtCategoriaReservista.Size = New System.Drawing.Size(177, 20)
        Me.txtCategoriaReservista.TabIndex = 35
        Me.txtCategoriaReservista.Tag = "114"
        '
        'txtNrCarteiraReservista
        '
        Me.txtNrCarteiraReservista.Caption = "NR/Série:"
        Me.txtNrCarteiraReservista.ConsiderNullAsZero = False
        Me.txtNrCarteiraReservista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrCarteiraReservista.KeyPreview = True
        Me.txtNrCarteiraReservista.Location = New System.Drawing.Point(33, 12)
        Me.txtNrCarteiraReservista.MaxLength = 15
        Me.txtNrCarteiraReservista.Name = "txtNrCarteiraReservista"
        Me.txtNrCarteiraReservista.Size = New System.Drawing.Size(159, 20)
        Me.txtNrCarteiraReservista.TabIndex = 33
        Me.txtNrCarteiraReservista.Tag = "113"
        '
        'Option3D2
        '
        Me.Option3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Option3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option3D2.Location = New System.Drawing.Point(38, 80)
        Me.Option3D2.Name = "Option3D2"
        Me.Option3D2.Size = New System.Drawing.Size(109, 23)
        Me.Option3D2.TabIndex = 101
        Me.Option3D2.TabStop = True
        Me.Option3D2.Text = "Completo"
        Me.Option3D2.UseVisualStyleBackColor = False
        '
        'ocxOrgaoEmissoCartReserv
        '
        Me.ocxOrgaoEmissoCartReserv.Caption = "Órgão Emissor:"
        Me.ocxOrgaoEmissoCartReserv.ConsiderNullAsZero = False
        Me.ocxOrgaoEmissoCartReserv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxOrgaoEmissoCartReserv.KeyPreview = True
        Me.ocxOrgaoEmissoCartReserv.Location = New System.Drawing.Point(10, 34)
        Me.ocxOrgaoEmissoCartReserv.MaxLength = 30
        Me.ocxOrgaoEmissoCartReserv.Name = "ocxOrgaoEmissoCartReserv"
        Me.ocxOrgaoEmissoCartReserv.Size = New System.Drawing.Size(325, 20)
        Me.ocxOrgaoEmissoCartReserv.TabIndex = 37
        Me.ocxOrgaoEmissoCartReserv.Tag = "114"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.MskDtEmissaoTitEleitoral)
        Me.Frame2.Controls.Add(Me.txtCdCidadeTituloEleitoral)
        Me.Frame2.Controls.Add(Me.mskNrSecaoEleitoral)
        Me.Frame2.Controls.Add(Me.mskNrZonaEleitoral)
        Me.Frame2.Controls.Add(Me.mskNrTituloEleitoral)
        Me.Frame2.Controls.Add(Me.Option3D1)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(3, 120)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(632, 56)
        Me.Frame2.TabIndex = 28
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Título Eleitoral"
        '
        'MskDtEmissaoTitEleitoral
        '
        Me.MskDtEmissaoTitEleitoral.Caption = "Data de Emissão:"
        Me.MskDtEmissaoTitEleitoral.ConsiderNullAsZero = False
        Me.MskDtEmissaoTitEleitoral.DataType = SUControls.SUMaskDataType.Data
        Me.MskDtEmissaoTitEleitoral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtEmissaoTitEleitoral.KeyPreview = True
        Me.MskDtEmissaoTitEleitoral.Location = New System.Drawing.Point(452, 12)
        Me.MskDtEmissaoTitEleitoral.Mask = "DD/MM/YYYY"
        Me.MskDtEmissaoTitEleitoral.Name = "MskDtEmissaoTitEleitoral"
        Me.MskDtEmissaoTitEleitoral.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskDtEmissaoTitEleitoral.Size = New System.Drawing.Size(175, 20)
        Me.MskDtEmissaoTitEleitoral.TabIndex = 31
        Me.MskDtEmissaoTitEleitoral.Tag = "112"
        '
        'txtCdCidadeTituloEleitoral
        '
        Me.txtCdCidadeTituloEleitoral.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtCdCidadeTituloEleitoral.Caption = "Cidade/UF:"
        Me.txtCdCidadeTituloEleitoral.ConsiderNullAsZero = False
        Me.txtCdCidadeTituloEleitoral.DataType = SUControls.SUMaskDataType.[String]
        Me.txtCdCidadeTituloEleitoral.DescriptionLength = 40
        Me.txtCdCidadeTituloEleitoral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdCidadeTituloEleitoral.HelpButton = True
        Me.txtCdCidadeTituloEleitoral.KeyPreview = True
        Me.txtCdCidadeTituloEleitoral.Location = New System.Drawing.Point(32, 32)
        Me.txtCdCidadeTituloEleitoral.Mask = "####0"
        Me.txtCdCidadeTituloEleitoral.Name = "txtCdCidadeTituloEleitoral"
        Me.txtCdCidadeTituloEleitoral.Size = New System.Drawing.Size(579, 20)
        Me.txtCdCidadeTituloEleitoral.TabIndex = 32
        Me.txtCdCidadeTituloEleitoral.Tag = "111"
        '
        'mskNrSecaoEleitoral
        '
        Me.mskNrSecaoEleitoral.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrSecaoEleitoral.ConsiderNullAsZero = False
        Me.mskNrSecaoEleitoral.DataType = SUControls.SUMaskDataType.[String]
        Me.mskNrSecaoEleitoral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrSecaoEleitoral.KeyPreview = True
        Me.mskNrSecaoEleitoral.Location = New System.Drawing.Point(363, 12)
        Me.mskNrSecaoEleitoral.Mask = "###0"
        Me.mskNrSecaoEleitoral.Name = "mskNrSecaoEleitoral"
        Me.mskNrSecaoEleitoral.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrSecaoEleitoral.Size = New System.Drawing.Size(43, 20)
        Me.mskNrSecaoEleitoral.TabIndex = 30
        '
        'mskNrZonaEleitoral
        '
        Me.mskNrZonaEleitoral.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrZonaEleitoral.Caption = "Zona/Seção Eleitoral:"
        Me.mskNrZonaEleitoral.ConsiderNullAsZero = False
        Me.mskNrZonaEleitoral.DataType = SUControls.SUMaskDataType.[String]
        Me.mskNrZonaEleitoral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrZonaEleitoral.KeyPreview = True
        Me.mskNrZonaEleitoral.Location = New System.Drawing.Point(216, 12)
        Me.mskNrZonaEleitoral.Mask = "##0"
        Me.mskNrZonaEleitoral.Name = "mskNrZonaEleitoral"
        Me.mskNrZonaEleitoral.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrZonaEleitoral.Size = New System.Drawing.Size(147, 20)
        Me.mskNrZonaEleitoral.TabIndex = 29
        Me.mskNrZonaEleitoral.Tag = "110"
        '
        'mskNrTituloEleitoral
        '
        Me.mskNrTituloEleitoral.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrTituloEleitoral.Caption = "Número:"
        Me.mskNrTituloEleitoral.ConsiderNullAsZero = False
        Me.mskNrTituloEleitoral.DataType = SUControls.SUMaskDataType.[String]
        Me.mskNrTituloEleitoral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrTituloEleitoral.KeyPreview = True
        Me.mskNrTituloEleitoral.Location = New System.Drawing.Point(48, 12)
        Me.mskNrTituloEleitoral.Mask = "#############0"
        Me.mskNrTituloEleitoral.Name = "mskNrTituloEleitoral"
        Me.mskNrTituloEleitoral.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrTituloEleitoral.Size = New System.Drawing.Size(163, 20)
        Me.mskNrTituloEleitoral.TabIndex = 28
        Me.mskNrTituloEleitoral.Tag = "109"
        '
        'Option3D1
        '
        Me.Option3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Option3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option3D1.Location = New System.Drawing.Point(38, 80)
        Me.Option3D1.Name = "Option3D1"
        Me.Option3D1.Size = New System.Drawing.Size(109, 23)
        Me.Option3D1.TabIndex = 105
        Me.Option3D1.TabStop = True
        Me.Option3D1.Text = "Completo"
        Me.Option3D1.UseVisualStyleBackColor = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.txtSgEstadoIdentidade)
        Me.Frame4.Controls.Add(Me.TxtNmOrgaoIdentidade)
        Me.Frame4.Controls.Add(Me.MskDtExpedicaoIdentidade)
        Me.Frame4.Controls.Add(Me.txtNrIdentidade)
        Me.Frame4.Controls.Add(Me.Option3D3)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(3, 61)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(632, 58)
        Me.Frame4.TabIndex = 24
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Identidade"
        '
        'txtSgEstadoIdentidade
        '
        Me.txtSgEstadoIdentidade.ConsiderNullAsZero = False
        Me.txtSgEstadoIdentidade.DescriptionLength = 27
        Me.txtSgEstadoIdentidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSgEstadoIdentidade.HelpButton = True
        Me.txtSgEstadoIdentidade.KeyPreview = True
        Me.txtSgEstadoIdentidade.Location = New System.Drawing.Point(257, 33)
        Me.txtSgEstadoIdentidade.MaxLength = 2
        Me.txtSgEstadoIdentidade.Name = "txtSgEstadoIdentidade"
        Me.txtSgEstadoIdentidade.Size = New System.Drawing.Size(365, 20)
        Me.txtSgEstadoIdentidade.TabIndex = 27
        '
        'TxtNmOrgaoIdentidade
        '
        Me.TxtNmOrgaoIdentidade.Caption = "Órgão/UF:"
        Me.TxtNmOrgaoIdentidade.ConsiderNullAsZero = False
        Me.TxtNmOrgaoIdentidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNmOrgaoIdentidade.KeyPreview = True
        Me.TxtNmOrgaoIdentidade.Location = New System.Drawing.Point(39, 33)
        Me.TxtNmOrgaoIdentidade.MaxLength = 15
        Me.TxtNmOrgaoIdentidade.Name = "TxtNmOrgaoIdentidade"
        Me.TxtNmOrgaoIdentidade.Size = New System.Drawing.Size(217, 20)
        Me.TxtNmOrgaoIdentidade.TabIndex = 26
        Me.TxtNmOrgaoIdentidade.Tag = "108"
        '
        'MskDtExpedicaoIdentidade
        '
        Me.MskDtExpedicaoIdentidade.Caption = "Data de Expedição:"
        Me.MskDtExpedicaoIdentidade.ConsiderNullAsZero = False
        Me.MskDtExpedicaoIdentidade.DataType = SUControls.SUMaskDataType.Data
        Me.MskDtExpedicaoIdentidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtExpedicaoIdentidade.KeyPreview = True
        Me.MskDtExpedicaoIdentidade.Location = New System.Drawing.Point(440, 11)
        Me.MskDtExpedicaoIdentidade.Mask = "DD/MM/YYYY"
        Me.MskDtExpedicaoIdentidade.Name = "MskDtExpedicaoIdentidade"
        Me.MskDtExpedicaoIdentidade.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskDtExpedicaoIdentidade.Size = New System.Drawing.Size(187, 20)
        Me.MskDtExpedicaoIdentidade.TabIndex = 25
        Me.MskDtExpedicaoIdentidade.Tag = "107"
        '
        'txtNrIdentidade
        '
        Me.txtNrIdentidade.Caption = "Número:"
        Me.txtNrIdentidade.ConsiderNullAsZero = False
        Me.txtNrIdentidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrIdentidade.KeyPreview = True
        Me.txtNrIdentidade.Location = New System.Drawing.Point(51, 11)
        Me.txtNrIdentidade.MaxLength = 14
        Me.txtNrIdentidade.Name = "txtNrIdentidade"
        Me.txtNrIdentidade.Size = New System.Drawing.Size(157, 20)
        Me.txtNrIdentidade.TabIndex = 24
        Me.txtNrIdentidade.Tag = "106"
        '
        'Option3D3
        '
        Me.Option3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Option3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option3D3.Location = New System.Drawing.Point(38, 80)
        Me.Option3D3.Name = "Option3D3"
        Me.Option3D3.Size = New System.Drawing.Size(109, 23)
        Me.Option3D3.TabIndex = 118
        Me.Option3D3.TabStop = True
        Me.Option3D3.Text = "Completo"
        Me.Option3D3.UseVisualStyleBackColor = False
        '
        'mskNrCI
        '
        Me.mskNrCI.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrCI.Caption = "Contribuição Individual para INSS:"
        Me.mskNrCI.ConsiderNullAsZero = False
        Me.mskNrCI.DataType = SUControls.SUMaskDataType.[String]
        Me.mskNrCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCI.KeyPreview = True
        Me.mskNrCI.Location = New System.Drawing.Point(335, 1)
        Me.mskNrCI.Mask = "##########0"
        Me.mskNrCI.Name = "mskNrCI"
        Me.mskNrCI.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrCI.Size = New System.Drawing.Size(257, 21)
        Me.mskNrCI.TabIndex = 17
        Me.mskNrCI.Tag = "101"
        '
        'txtNrSerieCarteiraProf
        '
        Me.txtNrSerieCarteiraProf.ConsiderNullAsZero = False
        Me.txtNrSerieCarteiraProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrSerieCarteiraProf.KeyPreview = True
        Me.txtNrSerieCarteiraProf.Location = New System.Drawing.Point(258, 22)
        Me.txtNrSerieCarteiraProf.MaxLength = 5
        Me.txtNrSerieCarteiraProf.Name = "txtNrSerieCarteiraProf"
        Me.txtNrSerieCarteiraProf.Size = New System.Drawing.Size(53, 20)
        Me.txtNrSerieCarteiraProf.TabIndex = 19
        '
        'mskNrPis
        '
        Me.mskNrPis.Caption = "PIS/PASEP:"
        Me.mskNrPis.ConsiderNullAsZero = False
        Me.mskNrPis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPis.KeyPreview = True
        Me.mskNrPis.Location = New System.Drawing.Point(125, 41)
        Me.mskNrPis.MaxLength = 11
        Me.mskNrPis.Name = "mskNrPis"
        Me.mskNrPis.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrPis.Size = New System.Drawing.Size(160, 20)
        Me.mskNrPis.TabIndex = 22
        Me.mskNrPis.Tag = "104"
        '
        'mskNrCpf
        '
        Me.mskNrCpf.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrCpf.Caption = "CPF:"
        Me.mskNrCpf.ConsiderNullAsZero = False
        Me.mskNrCpf.DataType = SUControls.SUMaskDataType.[String]
        Me.mskNrCpf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCpf.KeyPreview = True
        Me.mskNrCpf.Location = New System.Drawing.Point(161, 1)
        Me.mskNrCpf.Mask = "###.###.###-##"
        Me.mskNrCpf.Name = "mskNrCpf"
        Me.mskNrCpf.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrCpf.Size = New System.Drawing.Size(124, 21)
        Me.mskNrCpf.TabIndex = 16
        Me.mskNrCpf.Tag = "100"
        '
        'txtSgEstadoCarteira
        '
        Me.txtSgEstadoCarteira.ConsiderNullAsZero = False
        Me.txtSgEstadoCarteira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSgEstadoCarteira.HelpButton = True
        Me.txtSgEstadoCarteira.KeyPreview = True
        Me.txtSgEstadoCarteira.Location = New System.Drawing.Point(311, 22)
        Me.txtSgEstadoCarteira.MaxLength = 2
        Me.txtSgEstadoCarteira.Name = "txtSgEstadoCarteira"
        Me.txtSgEstadoCarteira.Size = New System.Drawing.Size(67, 20)
        Me.txtSgEstadoCarteira.TabIndex = 20
        '
        'MskDtExpedicaoCTPS
        '
        Me.MskDtExpedicaoCTPS.Caption = "Data de Expedição:"
        Me.MskDtExpedicaoCTPS.ConsiderNullAsZero = False
        Me.MskDtExpedicaoCTPS.DataType = SUControls.SUMaskDataType.Data
        Me.MskDtExpedicaoCTPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtExpedicaoCTPS.KeyPreview = True
        Me.MskDtExpedicaoCTPS.Location = New System.Drawing.Point(403, 22)
        Me.MskDtExpedicaoCTPS.Mask = "DD/MM/YYYY"
        Me.MskDtExpedicaoCTPS.Name = "MskDtExpedicaoCTPS"
        Me.MskDtExpedicaoCTPS.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskDtExpedicaoCTPS.Size = New System.Drawing.Size(189, 20)
        Me.MskDtExpedicaoCTPS.TabIndex = 21
        Me.MskDtExpedicaoCTPS.Tag = "103"
        '
        'MskDtCadastroPIS
        '
        Me.MskDtCadastroPIS.Caption = "Data de Cadastramento:"
        Me.MskDtCadastroPIS.ConsiderNullAsZero = False
        Me.MskDtCadastroPIS.DataType = SUControls.SUMaskDataType.Data
        Me.MskDtCadastroPIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtCadastroPIS.KeyPreview = True
        Me.MskDtCadastroPIS.Location = New System.Drawing.Point(383, 41)
        Me.MskDtCadastroPIS.Mask = "DD/MM/YYYY"
        Me.MskDtCadastroPIS.Name = "MskDtCadastroPIS"
        Me.MskDtCadastroPIS.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskDtCadastroPIS.Size = New System.Drawing.Size(209, 20)
        Me.MskDtCadastroPIS.TabIndex = 23
        Me.MskDtCadastroPIS.Tag = "105"
        '
        'mskNrCarteiraprof
        '
        Me.mskNrCarteiraprof.Caption = "CTPS Número/Série/UF:"
        Me.mskNrCarteiraprof.ConsiderNullAsZero = False
        Me.mskNrCarteiraprof.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCarteiraprof.KeyPreview = True
        Me.mskNrCarteiraprof.Location = New System.Drawing.Point(65, 22)
        Me.mskNrCarteiraprof.MaxLength = 10
        Me.mskNrCarteiraprof.Name = "mskNrCarteiraprof"
        Me.mskNrCarteiraprof.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrCarteiraprof.Size = New System.Drawing.Size(193, 20)
        Me.mskNrCarteiraprof.TabIndex = 18
        Me.mskNrCarteiraprof.Tag = "102"
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.picComplementar)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(645, 366)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Complementar"
        '
        'picComplementar
        '
        Me.picComplementar.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.picComplementar.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.picComplementar.Controls.Add(Me.chkTemInvalidez)
        Me.picComplementar.Controls.Add(Me.txtDsObservacaoDeficiencia)
        Me.picComplementar.Controls.Add(Me.CboLaudoInspecao)
        Me.picComplementar.Controls.Add(Me.CboDeclaracaoBens)
        Me.picComplementar.Controls.Add(Me.fraCertidoes)
        Me.picComplementar.Controls.Add(Me.cboTipoDeficiencia)
        Me.picComplementar.Controls.Add(Me.cboFatorRh)
        Me.picComplementar.Controls.Add(Me.cboTipoSanguineo)
        Me.picComplementar.Controls.Add(Me.cboRacaCor)
        Me.picComplementar.Controls.Add(Me.cboDeficiente)
        Me.picComplementar.Controls.Add(Me.Label4)
        Me.picComplementar.Controls.Add(Me.Label3)
        Me.picComplementar.Controls.Add(Me.Label2)
        Me.picComplementar.Controls.Add(Me.lblTipoDeficiencia)
        Me.picComplementar.Controls.Add(Me.lblFatorRH)
        Me.picComplementar.Controls.Add(Me.lblTipoSanguineo)
        Me.picComplementar.Controls.Add(Me.lblRacaCor)
        Me.picComplementar.Controls.Add(Me.lblDeficiente)
        Me.picComplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picComplementar.ForeColor = System.Drawing.SystemColors.Control
        Me.picComplementar.Location = New System.Drawing.Point(4, 4)
        Me.picComplementar.Name = "picComplementar"
        Me.picComplementar.Size = New System.Drawing.Size(603, 354)
        Me.picComplementar.TabIndex = 51
        '
        'chkTemInvalidez
        '
        Me.chkTemInvalidez.BackColor = System.Drawing.SystemColors.Control
        Me.chkTemInvalidez.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTemInvalidez.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTemInvalidez.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTemInvalidez.Location = New System.Drawing.Point(124, 168)
        Me.chkTemInvalidez.Name = "chkTemInvalidez"
        Me.chkTemInvalidez.Size = New System.Drawing.Size(135, 18)
        Me.chkTemInvalidez.TabIndex = 161
        Me.chkTemInvalidez.Text = "Portador de Invalidez:"
        Me.chkTemInvalidez.UseVisualStyleBackColor = False
        '
        'txtDsObservacaoDeficiencia
        '
        Me.txtDsObservacaoDeficiencia.ConsiderNullAsZero = False
        Me.txtDsObservacaoDeficiencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsObservacaoDeficiencia.KeyPreview = True
        Me.txtDsObservacaoDeficiencia.Location = New System.Drawing.Point(227, 120)
        Me.txtDsObservacaoDeficiencia.MaxLength = 255
        Me.txtDsObservacaoDeficiencia.MultiLine = True
        Me.txtDsObservacaoDeficiencia.Name = "txtDsObservacaoDeficiencia"
        Me.txtDsObservacaoDeficiencia.Size = New System.Drawing.Size(366, 47)
        Me.txtDsObservacaoDeficiencia.TabIndex = 56
        '
        'CboLaudoInspecao
        '
        Me.CboLaudoInspecao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboLaudoInspecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboLaudoInspecao.ForeColor = System.Drawing.SystemColors.Desktop
        Me.CboLaudoInspecao.Location = New System.Drawing.Point(227, 208)
        Me.CboLaudoInspecao.Name = "CboLaudoInspecao"
        Me.CboLaudoInspecao.Size = New System.Drawing.Size(73, 21)
        Me.CboLaudoInspecao.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.CboLaudoInspecao.TabIndex = 58
        Me.CboLaudoInspecao.Tag = "200"
        '
        'CboDeclaracaoBens
        '
        Me.CboDeclaracaoBens.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboDeclaracaoBens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboDeclaracaoBens.ForeColor = System.Drawing.SystemColors.Desktop
        Me.CboDeclaracaoBens.Location = New System.Drawing.Point(227, 186)
        Me.CboDeclaracaoBens.Name = "CboDeclaracaoBens"
        Me.CboDeclaracaoBens.Size = New System.Drawing.Size(73, 21)
        Me.CboDeclaracaoBens.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.CboDeclaracaoBens.TabIndex = 57
        Me.CboDeclaracaoBens.Tag = "200"
        '
        'fraCertidoes
        '
        Me.fraCertidoes.BackColor = System.Drawing.SystemColors.Control
        Me.fraCertidoes.Controls.Add(Me.ocxTab3)
        Me.fraCertidoes.Controls.Add(Me.optCasamento)
        Me.fraCertidoes.Controls.Add(Me.optNascimento)
        Me.fraCertidoes.Controls.Add(Me.mskdtRegistro)
        Me.fraCertidoes.Controls.Add(Me.txtnrLivro)
        Me.fraCertidoes.Controls.Add(Me.msknrRegistro)
        Me.fraCertidoes.Controls.Add(Me.txtnmCartorio)
        Me.fraCertidoes.Controls.Add(Me.txtnrFolha)
        Me.fraCertidoes.Controls.Add(Me.lblTipoCertidao)
        Me.fraCertidoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCertidoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCertidoes.Location = New System.Drawing.Point(6, 232)
        Me.fraCertidoes.Name = "fraCertidoes"
        Me.fraCertidoes.Size = New System.Drawing.Size(585, 113)
        Me.fraCertidoes.TabIndex = 59
        Me.fraCertidoes.TabStop = False
        Me.fraCertidoes.Text = "Certidão de Nascimento/Casamento"
        '
        'ocxTab3
        '
        Me.ocxTab3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTab3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab3.Location = New System.Drawing.Point(506, 98)
        Me.ocxTab3.Name = "ocxTab3"
        Me.ocxTab3.Size = New System.Drawing.Size(57, 13)
        Me.ocxTab3.TabIndex = 66
        Me.ocxTab3.TabObject = "picTabs"
        Me.ocxTab3.TabPage = 2S
        '
        'optCasamento
        '
        Me.optCasamento.BackColor = System.Drawing.SystemColors.Control
        Me.optCasamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCasamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCasamento.Location = New System.Drawing.Point(232, 13)
        Me.optCasamento.Name = "optCasamento"
        Me.optCasamento.Size = New System.Drawing.Size(99, 18)
        Me.optCasamento.TabIndex = 60
        Me.optCasamento.TabStop = True
        Me.optCasamento.Tag = "205"
        Me.optCasamento.Text = "&Casamento"
        Me.optCasamento.UseVisualStyleBackColor = False
        '
        'optNascimento
        '
        Me.optNascimento.BackColor = System.Drawing.SystemColors.Control
        Me.optNascimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNascimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNascimento.Location = New System.Drawing.Point(136, 13)
        Me.optNascimento.Name = "optNascimento"
        Me.optNascimento.Size = New System.Drawing.Size(99, 18)
        Me.optNascimento.TabIndex = 59
        Me.optNascimento.TabStop = True
        Me.optNascimento.Tag = "205"
        Me.optNascimento.Text = "Nascimen&to"
        Me.optNascimento.UseVisualStyleBackColor = False
        '
        'mskdtRegistro
        '
        Me.mskdtRegistro.Caption = "Data de Entrada da Certidão:"
        Me.mskdtRegistro.ConsiderNullAsZero = False
        Me.mskdtRegistro.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtRegistro.HelpButton = True
        Me.mskdtRegistro.KeyPreview = True
        Me.mskdtRegistro.Location = New System.Drawing.Point(288, 88)
        Me.mskdtRegistro.Mask = "DD/MM/YYYY"
        Me.mskdtRegistro.Name = "mskdtRegistro"
        Me.mskdtRegistro.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtRegistro.Size = New System.Drawing.Size(250, 20)
        Me.mskdtRegistro.TabIndex = 65
        Me.mskdtRegistro.Tag = "210"
        Me.mskdtRegistro.Version = SUControls.SUMaskButton.Help
        '
        'txtnrLivro
        '
        Me.txtnrLivro.Caption = "Número do Livro:"
        Me.txtnrLivro.ConsiderNullAsZero = False
        Me.txtnrLivro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrLivro.KeyPreview = True
        Me.txtnrLivro.Location = New System.Drawing.Point(44, 69)
        Me.txtnrLivro.MaxLength = 10
        Me.txtnrLivro.Name = "txtnrLivro"
        Me.txtnrLivro.Size = New System.Drawing.Size(180, 20)
        Me.txtnrLivro.TabIndex = 63
        Me.txtnrLivro.Tag = "208"
        '
        'msknrRegistro
        '
        Me.msknrRegistro.Caption = "Número do Registro:"
        Me.msknrRegistro.DataType = SUControls.SUMaskDataType.[String]
        Me.msknrRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrRegistro.KeyPreview = True
        Me.msknrRegistro.Location = New System.Drawing.Point(28, 50)
        Me.msknrRegistro.Mask = "0"
        Me.msknrRegistro.Name = "msknrRegistro"
        Me.msknrRegistro.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msknrRegistro.Size = New System.Drawing.Size(340, 20)
        Me.msknrRegistro.TabIndex = 62
        Me.msknrRegistro.Tag = "207"
        '
        'txtnmCartorio
        '
        Me.txtnmCartorio.Caption = "Nome do Cartório:"
        Me.txtnmCartorio.ConsiderNullAsZero = False
        Me.txtnmCartorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmCartorio.KeyPreview = True
        Me.txtnmCartorio.Location = New System.Drawing.Point(40, 31)
        Me.txtnmCartorio.MaxLength = 50
        Me.txtnmCartorio.Name = "txtnmCartorio"
        Me.txtnmCartorio.Size = New System.Drawing.Size(458, 20)
        Me.txtnmCartorio.TabIndex = 61
        Me.txtnmCartorio.Tag = "206"
        '
        'txtnrFolha
        '
        Me.txtnrFolha.Caption = "Número da Folha:"
        Me.txtnrFolha.ConsiderNullAsZero = False
        Me.txtnrFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrFolha.KeyPreview = True
        Me.txtnrFolha.Location = New System.Drawing.Point(44, 88)
        Me.txtnrFolha.MaxLength = 15
        Me.txtnrFolha.Name = "txtnrFolha"
        Me.txtnrFolha.Size = New System.Drawing.Size(204, 20)
        Me.txtnrFolha.TabIndex = 64
        Me.txtnrFolha.Tag = "209"
        '
        'lblTipoCertidao
        '
        Me.lblTipoCertidao.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoCertidao.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblTipoCertidao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoCertidao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoCertidao.Location = New System.Drawing.Point(12, 13)
        Me.lblTipoCertidao.Name = "lblTipoCertidao"
        Me.lblTipoCertidao.Size = New System.Drawing.Size(117, 13)
        Me.lblTipoCertidao.TabIndex = 141
        Me.lblTipoCertidao.Text = "Tipo de Certidão:"
        Me.lblTipoCertidao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTipoDeficiencia
        '
        Me.cboTipoDeficiencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoDeficiencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoDeficiencia.Location = New System.Drawing.Point(227, 97)
        Me.cboTipoDeficiencia.Name = "cboTipoDeficiencia"
        Me.cboTipoDeficiencia.Size = New System.Drawing.Size(142, 21)
        Me.cboTipoDeficiencia.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoDeficiencia.TabIndex = 55
        Me.cboTipoDeficiencia.Tag = "204"
        '
        'cboFatorRh
        '
        Me.cboFatorRh.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFatorRh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFatorRh.Location = New System.Drawing.Point(227, 28)
        Me.cboFatorRh.Name = "cboFatorRh"
        Me.cboFatorRh.Size = New System.Drawing.Size(90, 21)
        Me.cboFatorRh.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboFatorRh.TabIndex = 52
        Me.cboFatorRh.Tag = "201"
        '
        'cboTipoSanguineo
        '
        Me.cboTipoSanguineo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoSanguineo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoSanguineo.ForeColor = System.Drawing.SystemColors.Desktop
        Me.cboTipoSanguineo.Location = New System.Drawing.Point(228, 5)
        Me.cboTipoSanguineo.Name = "cboTipoSanguineo"
        Me.cboTipoSanguineo.Size = New System.Drawing.Size(51, 21)
        Me.cboTipoSanguineo.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoSanguineo.TabIndex = 51
        Me.cboTipoSanguineo.Tag = "200"
        '
        'cboRacaCor
        '
        Me.cboRacaCor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRacaCor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRacaCor.Location = New System.Drawing.Point(227, 51)
        Me.cboRacaCor.Name = "cboRacaCor"
        Me.cboRacaCor.Size = New System.Drawing.Size(108, 21)
        Me.cboRacaCor.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboRacaCor.TabIndex = 53
        Me.cboRacaCor.Tag = "202"
        '
        'cboDeficiente
        '
        Me.cboDeficiente.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDeficiente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDeficiente.Location = New System.Drawing.Point(227, 74)
        Me.cboDeficiente.Name = "cboDeficiente"
        Me.cboDeficiente.Size = New System.Drawing.Size(73, 21)
        Me.cboDeficiente.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboDeficiente.TabIndex = 54
        Me.cboDeficiente.Tag = "203"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(165, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 16)
        Me.Label4.TabIndex = 147
        Me.Label4.Text = "Observação:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(22, 212)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(208, 13)
        Me.Label3.TabIndex = 145
        Me.Label3.Text = "Apresentou Laudo de Inspeção de Saúde:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(66, 190)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(164, 13)
        Me.Label2.TabIndex = 144
        Me.Label2.Text = "Apresentou Declaração de Bens:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTipoDeficiencia
        '
        Me.lblTipoDeficiencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoDeficiencia.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblTipoDeficiencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoDeficiencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoDeficiencia.Location = New System.Drawing.Point(109, 101)
        Me.lblTipoDeficiencia.Name = "lblTipoDeficiencia"
        Me.lblTipoDeficiencia.Size = New System.Drawing.Size(121, 16)
        Me.lblTipoDeficiencia.TabIndex = 139
        Me.lblTipoDeficiencia.Text = "Tipo de Deficiência:"
        Me.lblTipoDeficiencia.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFatorRH
        '
        Me.lblFatorRH.AutoSize = True
        Me.lblFatorRH.BackColor = System.Drawing.SystemColors.Control
        Me.lblFatorRH.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblFatorRH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFatorRH.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFatorRH.Location = New System.Drawing.Point(179, 32)
        Me.lblFatorRH.Name = "lblFatorRH"
        Me.lblFatorRH.Size = New System.Drawing.Size(51, 13)
        Me.lblFatorRH.TabIndex = 132
        Me.lblFatorRH.Text = "Fator Rh:"
        Me.lblFatorRH.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTipoSanguineo
        '
        Me.lblTipoSanguineo.AutoSize = True
        Me.lblTipoSanguineo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoSanguineo.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblTipoSanguineo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoSanguineo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoSanguineo.Location = New System.Drawing.Point(143, 9)
        Me.lblTipoSanguineo.Name = "lblTipoSanguineo"
        Me.lblTipoSanguineo.Size = New System.Drawing.Size(87, 13)
        Me.lblTipoSanguineo.TabIndex = 133
        Me.lblTipoSanguineo.Text = "Tipo Sanguíneo:"
        Me.lblTipoSanguineo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRacaCor
        '
        Me.lblRacaCor.AutoSize = True
        Me.lblRacaCor.BackColor = System.Drawing.SystemColors.Control
        Me.lblRacaCor.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblRacaCor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRacaCor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRacaCor.Location = New System.Drawing.Point(173, 55)
        Me.lblRacaCor.Name = "lblRacaCor"
        Me.lblRacaCor.Size = New System.Drawing.Size(57, 13)
        Me.lblRacaCor.TabIndex = 134
        Me.lblRacaCor.Text = "Raça/Cor:"
        Me.lblRacaCor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDeficiente
        '
        Me.lblDeficiente.AutoSize = True
        Me.lblDeficiente.BackColor = System.Drawing.SystemColors.Control
        Me.lblDeficiente.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblDeficiente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeficiente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDeficiente.Location = New System.Drawing.Point(172, 78)
        Me.lblDeficiente.Name = "lblDeficiente"
        Me.lblDeficiente.Size = New System.Drawing.Size(58, 13)
        Me.lblDeficiente.TabIndex = 135
        Me.lblDeficiente.Text = "Deficiente:"
        Me.lblDeficiente.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Controls.Add(Me.picEndereco)
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(645, 366)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "Endereço"
        '
        'picEndereco
        '
        Me.picEndereco.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picEndereco.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.picEndereco.Controls.Add(Me.ocxTab4)
        Me.picEndereco.Controls.Add(Me.txtEmailPessoal)
        Me.picEndereco.Controls.Add(Me.txtnrCelular)
        Me.picEndereco.Controls.Add(Me.txtCdCidadeLogradouro)
        Me.picEndereco.Controls.Add(Me.MskCdBairro)
        Me.picEndereco.Controls.Add(Me.txtDsEndereco)
        Me.picEndereco.Controls.Add(Me.mskCdLogradouro)
        Me.picEndereco.Controls.Add(Me.mskcdCep)
        Me.picEndereco.Controls.Add(Me.txtDsComplLogradouro)
        Me.picEndereco.Controls.Add(Me.txtEmail)
        Me.picEndereco.Controls.Add(Me.txtNrEndereco)
        Me.picEndereco.Controls.Add(Me.txtNrDDD)
        Me.picEndereco.Controls.Add(Me.txtNrTelefone)
        Me.picEndereco.Controls.Add(Me.txtnrTelRecado)
        Me.picEndereco.Controls.Add(Me.txtLogonIntranet)
        Me.picEndereco.Controls.Add(Me.mskCdTipoLogradouro)
        Me.picEndereco.Controls.Add(Me.Label101)
        Me.picEndereco.Controls.Add(Me.lblNmPais)
        Me.picEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEndereco.ForeColor = System.Drawing.SystemColors.Control
        Me.picEndereco.Location = New System.Drawing.Point(4, 4)
        Me.picEndereco.Name = "picEndereco"
        Me.picEndereco.Size = New System.Drawing.Size(603, 305)
        Me.picEndereco.TabIndex = 67
        '
        'ocxTab4
        '
        Me.ocxTab4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTab4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab4.Location = New System.Drawing.Point(507, 265)
        Me.ocxTab4.Name = "ocxTab4"
        Me.ocxTab4.Size = New System.Drawing.Size(57, 13)
        Me.ocxTab4.TabIndex = 82
        Me.ocxTab4.TabObject = "picTabs"
        Me.ocxTab4.TabPage = 3S
        '
        'txtEmailPessoal
        '
        Me.txtEmailPessoal.Caption = "E-mail Pessoal:"
        Me.txtEmailPessoal.ConsiderNullAsZero = False
        Me.txtEmailPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailPessoal.KeyPreview = True
        Me.txtEmailPessoal.Location = New System.Drawing.Point(72, 235)
        Me.txtEmailPessoal.MaxLength = 50
        Me.txtEmailPessoal.Name = "txtEmailPessoal"
        Me.txtEmailPessoal.Size = New System.Drawing.Size(456, 20)
        Me.txtEmailPessoal.TabIndex = 80
        Me.txtEmailPessoal.Tag = "309"
        '
        'txtnrCelular
        '
        Me.txtnrCelular.Caption = "Celular:"
        Me.txtnrCelular.ConsiderNullAsZero = False
        Me.txtnrCelular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrCelular.KeyPreview = True
        Me.txtnrCelular.Location = New System.Drawing.Point(296, 189)
        Me.txtnrCelular.MaxLength = 15
        Me.txtnrCelular.Name = "txtnrCelular"
        Me.txtnrCelular.Size = New System.Drawing.Size(147, 20)
        Me.txtnrCelular.TabIndex = 77
        Me.txtnrCelular.Tag = "306"
        '
        'txtCdCidadeLogradouro
        '
        Me.txtCdCidadeLogradouro.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtCdCidadeLogradouro.Caption = "Cidade:"
        Me.txtCdCidadeLogradouro.ConsiderNullAsZero = False
        Me.txtCdCidadeLogradouro.DataType = SUControls.SUMaskDataType.[String]
        Me.txtCdCidadeLogradouro.DescriptionLength = 30
        Me.txtCdCidadeLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdCidadeLogradouro.HelpButton = True
        Me.txtCdCidadeLogradouro.KeyPreview = True
        Me.txtCdCidadeLogradouro.Location = New System.Drawing.Point(106, 8)
        Me.txtCdCidadeLogradouro.Mask = "####0"
        Me.txtCdCidadeLogradouro.Name = "txtCdCidadeLogradouro"
        Me.txtCdCidadeLogradouro.Size = New System.Drawing.Size(454, 20)
        Me.txtCdCidadeLogradouro.TabIndex = 67
        Me.txtCdCidadeLogradouro.Tag = "300"
        '
        'MskCdBairro
        '
        Me.MskCdBairro.Alignment = SUControls.SUMaskAlignment.Left
        Me.MskCdBairro.Caption = "Bairro:"
        Me.MskCdBairro.ConsiderNullAsZero = False
        Me.MskCdBairro.DataType = SUControls.SUMaskDataType.[String]
        Me.MskCdBairro.DescriptionLength = 22
        Me.MskCdBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdBairro.HelpButton = True
        Me.MskCdBairro.KeyPreview = True
        Me.MskCdBairro.Location = New System.Drawing.Point(234, 146)
        Me.MskCdBairro.Mask = "####0"
        Me.MskCdBairro.Name = "MskCdBairro"
        Me.MskCdBairro.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskCdBairro.Size = New System.Drawing.Size(358, 20)
        Me.MskCdBairro.TabIndex = 73
        '
        'txtDsEndereco
        '
        Me.txtDsEndereco.Caption = "Endereço:"
        Me.txtDsEndereco.ConsiderNullAsZero = False
        Me.txtDsEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsEndereco.KeyPreview = True
        Me.txtDsEndereco.Location = New System.Drawing.Point(92, 101)
        Me.txtDsEndereco.MaxLength = 50
        Me.txtDsEndereco.Name = "txtDsEndereco"
        Me.txtDsEndereco.Size = New System.Drawing.Size(436, 20)
        Me.txtDsEndereco.TabIndex = 70
        '
        'mskCdLogradouro
        '
        Me.mskCdLogradouro.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdLogradouro.Caption = "Logradouro:"
        Me.mskCdLogradouro.ConsiderNullAsZero = False
        Me.mskCdLogradouro.DataType = SUControls.SUMaskDataType.[String]
        Me.mskCdLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdLogradouro.HelpButton = True
        Me.mskCdLogradouro.KeyPreview = True
        Me.mskCdLogradouro.Location = New System.Drawing.Point(84, 52)
        Me.mskCdLogradouro.Mask = "#####0"
        Me.mskCdLogradouro.Name = "mskCdLogradouro"
        Me.mskCdLogradouro.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdLogradouro.Size = New System.Drawing.Size(138, 20)
        Me.mskCdLogradouro.TabIndex = 68
        Me.mskCdLogradouro.Tag = "301"
        '
        'mskcdCep
        '
        Me.mskcdCep.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdCep.Caption = "Cep.:"
        Me.mskcdCep.ConsiderNullAsZero = False
        Me.mskcdCep.DataType = SUControls.SUMaskDataType.[String]
        Me.mskcdCep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCep.KeyPreview = True
        Me.mskcdCep.Location = New System.Drawing.Point(116, 168)
        Me.mskcdCep.Mask = "00000-000"
        Me.mskcdCep.Name = "mskcdCep"
        Me.mskcdCep.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdCep.Size = New System.Drawing.Size(113, 20)
        Me.mskcdCep.TabIndex = 74
        '
        'txtDsComplLogradouro
        '
        Me.txtDsComplLogradouro.Caption = "Complemento:"
        Me.txtDsComplLogradouro.ConsiderNullAsZero = False
        Me.txtDsComplLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsComplLogradouro.KeyPreview = True
        Me.txtDsComplLogradouro.Location = New System.Drawing.Point(76, 124)
        Me.txtDsComplLogradouro.MaxLength = 50
        Me.txtDsComplLogradouro.Name = "txtDsComplLogradouro"
        Me.txtDsComplLogradouro.Size = New System.Drawing.Size(408, 20)
        Me.txtDsComplLogradouro.TabIndex = 71
        Me.txtDsComplLogradouro.Tag = "302"
        '
        'txtEmail
        '
        Me.txtEmail.Caption = "E-mail Comercial:"
        Me.txtEmail.ConsiderNullAsZero = False
        Me.txtEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.KeyPreview = True
        Me.txtEmail.Location = New System.Drawing.Point(64, 212)
        Me.txtEmail.MaxLength = 50
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(464, 20)
        Me.txtEmail.TabIndex = 79
        Me.txtEmail.Tag = "308"
        '
        'txtNrEndereco
        '
        Me.txtNrEndereco.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtNrEndereco.Caption = "Número:"
        Me.txtNrEndereco.ConsiderNullAsZero = False
        Me.txtNrEndereco.DataType = SUControls.SUMaskDataType.[String]
        Me.txtNrEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrEndereco.KeyPreview = True
        Me.txtNrEndereco.Location = New System.Drawing.Point(104, 146)
        Me.txtNrEndereco.Mask = "########0"
        Me.txtNrEndereco.Name = "txtNrEndereco"
        Me.txtNrEndereco.Size = New System.Drawing.Size(126, 20)
        Me.txtNrEndereco.TabIndex = 72
        Me.txtNrEndereco.Tag = "303"
        '
        'txtNrDDD
        '
        Me.txtNrDDD.Caption = "Telefone Residencial:"
        Me.txtNrDDD.ConsiderNullAsZero = False
        Me.txtNrDDD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrDDD.KeyPreview = True
        Me.txtNrDDD.Location = New System.Drawing.Point(40, 189)
        Me.txtNrDDD.MaxLength = 4
        Me.txtNrDDD.Name = "txtNrDDD"
        Me.txtNrDDD.Size = New System.Drawing.Size(169, 20)
        Me.txtNrDDD.TabIndex = 75
        Me.txtNrDDD.Tag = "304"
        '
        'txtNrTelefone
        '
        Me.txtNrTelefone.ConsiderNullAsZero = False
        Me.txtNrTelefone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrTelefone.KeyPreview = True
        Me.txtNrTelefone.Location = New System.Drawing.Point(211, 189)
        Me.txtNrTelefone.MaxLength = 9
        Me.txtNrTelefone.Name = "txtNrTelefone"
        Me.txtNrTelefone.Size = New System.Drawing.Size(84, 20)
        Me.txtNrTelefone.TabIndex = 76
        Me.txtNrTelefone.Tag = "305"
        '
        'txtnrTelRecado
        '
        Me.txtnrTelRecado.Caption = "Recado:"
        Me.txtnrTelRecado.ConsiderNullAsZero = False
        Me.txtnrTelRecado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrTelRecado.KeyPreview = True
        Me.txtnrTelRecado.Location = New System.Drawing.Point(448, 189)
        Me.txtnrTelRecado.MaxLength = 14
        Me.txtnrTelRecado.Name = "txtnrTelRecado"
        Me.txtnrTelRecado.Size = New System.Drawing.Size(144, 20)
        Me.txtnrTelRecado.TabIndex = 78
        Me.txtnrTelRecado.Tag = "307"
        '
        'txtLogonIntranet
        '
        Me.txtLogonIntranet.Caption = "Logon da Intranet:"
        Me.txtLogonIntranet.ConsiderNullAsZero = False
        Me.txtLogonIntranet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLogonIntranet.KeyPreview = True
        Me.txtLogonIntranet.Location = New System.Drawing.Point(56, 256)
        Me.txtLogonIntranet.MaxLength = 50
        Me.txtLogonIntranet.Name = "txtLogonIntranet"
        Me.txtLogonIntranet.Size = New System.Drawing.Size(472, 20)
        Me.txtLogonIntranet.TabIndex = 81
        Me.txtLogonIntranet.Tag = "310"
        '
        'mskCdTipoLogradouro
        '
        Me.mskCdTipoLogradouro.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdTipoLogradouro.Caption = "Tipo de Logradouro:"
        Me.mskCdTipoLogradouro.ConsiderNullAsZero = False
        Me.mskCdTipoLogradouro.DataType = SUControls.SUMaskDataType.[String]
        Me.mskCdTipoLogradouro.DescriptionLength = 30
        Me.mskCdTipoLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTipoLogradouro.HelpButton = True
        Me.mskCdTipoLogradouro.KeyPreview = True
        Me.mskCdTipoLogradouro.Location = New System.Drawing.Point(48, 76)
        Me.mskCdTipoLogradouro.Mask = "#####0"
        Me.mskCdTipoLogradouro.Name = "mskCdTipoLogradouro"
        Me.mskCdTipoLogradouro.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdTipoLogradouro.Size = New System.Drawing.Size(512, 20)
        Me.mskCdTipoLogradouro.TabIndex = 69
        Me.mskCdTipoLogradouro.Tag = "302"
        '
        'Label101
        '
        Me.Label101.BackColor = System.Drawing.SystemColors.Control
        Me.Label101.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label101.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label101.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label101.Location = New System.Drawing.Point(84, 32)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(59, 17)
        Me.Label101.TabIndex = 119
        Me.Label101.Text = "País/UF:"
        Me.Label101.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNmPais
        '
        Me.lblNmPais.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmPais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmPais.Location = New System.Drawing.Point(151, 32)
        Me.lblNmPais.Name = "lblNmPais"
        Me.lblNmPais.Size = New System.Drawing.Size(411, 16)
        Me.lblNmPais.TabIndex = 120
        '
        'picTabs_TabPage4
        '
        Me.picTabs_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage4.Controls.Add(Me.PicEscolaridade)
        Me.picTabs_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage4.Name = "picTabs_TabPage4"
        Me.picTabs_TabPage4.Size = New System.Drawing.Size(645, 366)
        Me.picTabs_TabPage4.TabIndex = 4
        Me.picTabs_TabPage4.Text = "Formação"
        '
        'PicEscolaridade
        '
        Me.PicEscolaridade.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PicEscolaridade.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.PicEscolaridade.Controls.Add(Me.tgrSerie)
        Me.PicEscolaridade.Controls.Add(Me.ocxTab5)
        Me.PicEscolaridade.Controls.Add(Me.mskdtInstrucao)
        Me.PicEscolaridade.Controls.Add(Me.MskCdInstrucao)
        Me.PicEscolaridade.Controls.Add(Me.lbldsNivelInstrucao)
        Me.PicEscolaridade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicEscolaridade.ForeColor = System.Drawing.SystemColors.Control
        Me.PicEscolaridade.Location = New System.Drawing.Point(4, 4)
        Me.PicEscolaridade.Name = "PicEscolaridade"
        Me.PicEscolaridade.Size = New System.Drawing.Size(629, 249)
        Me.PicEscolaridade.TabIndex = 83
        '
        'tgrSerie
        '
        Me.tgrSerie.AutoRedraw = True
        Me.tgrSerie.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrSerie.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Editable = True
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.tgrSerie.Layouts.Add(SUGridLayout1)
        Me.tgrSerie.Location = New System.Drawing.Point(24, 53)
        Me.tgrSerie.Name = "tgrSerie"
        Me.tgrSerie.Size = New System.Drawing.Size(593, 178)
        Me.tgrSerie.TabIndex = 162
        Me.tgrSerie.UserLayout = False
        '
        'ocxTab5
        '
        Me.ocxTab5.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTab5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab5.Location = New System.Drawing.Point(529, 28)
        Me.ocxTab5.Name = "ocxTab5"
        Me.ocxTab5.Size = New System.Drawing.Size(57, 13)
        Me.ocxTab5.TabIndex = 85
        Me.ocxTab5.TabObject = "picTabs"
        Me.ocxTab5.TabPage = 4S
        '
        'mskdtInstrucao
        '
        Me.mskdtInstrucao.Caption = "Data:"
        Me.mskdtInstrucao.ConsiderNullAsZero = False
        Me.mskdtInstrucao.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtInstrucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInstrucao.HelpButton = True
        Me.mskdtInstrucao.KeyPreview = True
        Me.mskdtInstrucao.Location = New System.Drawing.Point(420, 16)
        Me.mskdtInstrucao.Mask = "DD/MM/YYYY"
        Me.mskdtInstrucao.Name = "mskdtInstrucao"
        Me.mskdtInstrucao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtInstrucao.Size = New System.Drawing.Size(138, 20)
        Me.mskdtInstrucao.TabIndex = 84
        Me.mskdtInstrucao.Tag = "401"
        Me.mskdtInstrucao.Version = SUControls.SUMaskButton.Help
        '
        'MskCdInstrucao
        '
        Me.MskCdInstrucao.Alignment = SUControls.SUMaskAlignment.Left
        Me.MskCdInstrucao.Caption = "Grau de Instrução:"
        Me.MskCdInstrucao.ConsiderNullAsZero = False
        Me.MskCdInstrucao.DataType = SUControls.SUMaskDataType.[String]
        Me.MskCdInstrucao.DescriptionLength = 21
        Me.MskCdInstrucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdInstrucao.HelpButton = True
        Me.MskCdInstrucao.KeyPreview = True
        Me.MskCdInstrucao.Location = New System.Drawing.Point(32, 15)
        Me.MskCdInstrucao.Mask = "#0"
        Me.MskCdInstrucao.Name = "MskCdInstrucao"
        Me.MskCdInstrucao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskCdInstrucao.Size = New System.Drawing.Size(382, 20)
        Me.MskCdInstrucao.TabIndex = 83
        Me.MskCdInstrucao.Tag = "400"
        '
        'lbldsNivelInstrucao
        '
        Me.lbldsNivelInstrucao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsNivelInstrucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsNivelInstrucao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsNivelInstrucao.Location = New System.Drawing.Point(172, 36)
        Me.lbldsNivelInstrucao.Name = "lbldsNivelInstrucao"
        Me.lbldsNivelInstrucao.Size = New System.Drawing.Size(374, 15)
        Me.lbldsNivelInstrucao.TabIndex = 98
        '
        'picTabs_TabPage5
        '
        Me.picTabs_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage5.Controls.Add(Me.PicEstrangeiro)
        Me.picTabs_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage5.Name = "picTabs_TabPage5"
        Me.picTabs_TabPage5.Size = New System.Drawing.Size(645, 366)
        Me.picTabs_TabPage5.TabIndex = 5
        Me.picTabs_TabPage5.Text = "Estrangeiro"
        '
        'PicEstrangeiro
        '
        Me.PicEstrangeiro.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PicEstrangeiro.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.PicEstrangeiro.Controls.Add(Me.cbotmpResid)
        Me.PicEstrangeiro.Controls.Add(Me.lblTempoResidencia)
        Me.PicEstrangeiro.Controls.Add(Me.ocxTab6)
        Me.PicEstrangeiro.Controls.Add(Me.mskTpVisto)
        Me.PicEstrangeiro.Controls.Add(Me.mskDtAnoChegada)
        Me.PicEstrangeiro.Controls.Add(Me.TxtNrCIde)
        Me.PicEstrangeiro.Controls.Add(Me.MskDtValidadeCIEstrang)
        Me.PicEstrangeiro.Controls.Add(Me.TxtNrCTPS)
        Me.PicEstrangeiro.Controls.Add(Me.MskDtValidadeCTPSEstrang)
        Me.PicEstrangeiro.Controls.Add(Me.TxtSerieCTPS)
        Me.PicEstrangeiro.Controls.Add(Me.MskDtExpedicaoCTPSEstran)
        Me.PicEstrangeiro.Controls.Add(Me.txtNmOrgaoEmissorRNE)
        Me.PicEstrangeiro.Controls.Add(Me.mskDtExpedicaoRNE)
        Me.PicEstrangeiro.Controls.Add(Me.txtDsTipoDoVisto)
        Me.PicEstrangeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicEstrangeiro.ForeColor = System.Drawing.SystemColors.Control
        Me.PicEstrangeiro.Location = New System.Drawing.Point(4, 4)
        Me.PicEstrangeiro.Name = "PicEstrangeiro"
        Me.PicEstrangeiro.Size = New System.Drawing.Size(603, 279)
        Me.PicEstrangeiro.TabIndex = 86
        '
        'cbotmpResid
        '
        Me.cbotmpResid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotmpResid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotmpResid.Location = New System.Drawing.Point(193, 72)
        Me.cbotmpResid.Name = "cbotmpResid"
        Me.cbotmpResid.Size = New System.Drawing.Size(132, 21)
        Me.cbotmpResid.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cbotmpResid.TabIndex = 152
        Me.cbotmpResid.Tag = "204"
        '
        'lblTempoResidencia
        '
        Me.lblTempoResidencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblTempoResidencia.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblTempoResidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTempoResidencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTempoResidencia.Location = New System.Drawing.Point(4, 72)
        Me.lblTempoResidencia.Name = "lblTempoResidencia"
        Me.lblTempoResidencia.Size = New System.Drawing.Size(188, 16)
        Me.lblTempoResidencia.TabIndex = 153
        Me.lblTempoResidencia.Text = "Tempo de Residência do Estrangeiro:"
        Me.lblTempoResidencia.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ocxTab6
        '
        Me.ocxTab6.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTab6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab6.Location = New System.Drawing.Point(278, 220)
        Me.ocxTab6.Name = "ocxTab6"
        Me.ocxTab6.Size = New System.Drawing.Size(57, 13)
        Me.ocxTab6.TabIndex = 96
        Me.ocxTab6.TabObject = "picTabs"
        Me.ocxTab6.TabPage = 5S
        '
        'mskTpVisto
        '
        Me.mskTpVisto.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskTpVisto.Caption = "Tipo do Visto:"
        Me.mskTpVisto.DataType = SUControls.SUMaskDataType.[String]
        Me.mskTpVisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTpVisto.HelpButton = True
        Me.mskTpVisto.KeyPreview = True
        Me.mskTpVisto.Location = New System.Drawing.Point(117, 48)
        Me.mskTpVisto.Mask = "###0"
        Me.mskTpVisto.Name = "mskTpVisto"
        Me.mskTpVisto.Size = New System.Drawing.Size(133, 20)
        Me.mskTpVisto.TabIndex = 87
        '
        'mskDtAnoChegada
        '
        Me.mskDtAnoChegada.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskDtAnoChegada.Caption = "Data de Chegada:"
        Me.mskDtAnoChegada.ConsiderNullAsZero = False
        Me.mskDtAnoChegada.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtAnoChegada.DisableCaptionDescription = False
        Me.mskDtAnoChegada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAnoChegada.HelpButton = True
        Me.mskDtAnoChegada.KeyPreview = True
        Me.mskDtAnoChegada.Location = New System.Drawing.Point(97, 24)
        Me.mskDtAnoChegada.Mask = "DD/MM/YYYY"
        Me.mskDtAnoChegada.Name = "mskDtAnoChegada"
        Me.mskDtAnoChegada.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtAnoChegada.Size = New System.Drawing.Size(196, 20)
        Me.mskDtAnoChegada.TabIndex = 86
        Me.mskDtAnoChegada.Tag = "500"
        Me.mskDtAnoChegada.Version = SUControls.SUMaskButton.Help
        '
        'TxtNrCIde
        '
        Me.TxtNrCIde.Caption = "Registro Nacional de Estrangeiro:"
        Me.TxtNrCIde.ConsiderNullAsZero = False
        Me.TxtNrCIde.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNrCIde.KeyPreview = True
        Me.TxtNrCIde.Location = New System.Drawing.Point(25, 136)
        Me.TxtNrCIde.MaxLength = 14
        Me.TxtNrCIde.Name = "TxtNrCIde"
        Me.TxtNrCIde.Size = New System.Drawing.Size(300, 20)
        Me.TxtNrCIde.TabIndex = 88
        Me.TxtNrCIde.Tag = "502"
        '
        'MskDtValidadeCIEstrang
        '
        Me.MskDtValidadeCIEstrang.Caption = "Validade RNE:"
        Me.MskDtValidadeCIEstrang.ConsiderNullAsZero = False
        Me.MskDtValidadeCIEstrang.DataType = SUControls.SUMaskDataType.Data
        Me.MskDtValidadeCIEstrang.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtValidadeCIEstrang.HelpButton = True
        Me.MskDtValidadeCIEstrang.KeyPreview = True
        Me.MskDtValidadeCIEstrang.Location = New System.Drawing.Point(388, 136)
        Me.MskDtValidadeCIEstrang.Mask = "DD/MM/YYYY"
        Me.MskDtValidadeCIEstrang.Name = "MskDtValidadeCIEstrang"
        Me.MskDtValidadeCIEstrang.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskDtValidadeCIEstrang.Size = New System.Drawing.Size(182, 20)
        Me.MskDtValidadeCIEstrang.TabIndex = 89
        Me.MskDtValidadeCIEstrang.Tag = "503"
        Me.MskDtValidadeCIEstrang.Version = SUControls.SUMaskButton.Help
        '
        'TxtNrCTPS
        '
        Me.TxtNrCTPS.Caption = "Número da CTPS/Série:"
        Me.TxtNrCTPS.ConsiderNullAsZero = False
        Me.TxtNrCTPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNrCTPS.KeyPreview = True
        Me.TxtNrCTPS.Location = New System.Drawing.Point(68, 184)
        Me.TxtNrCTPS.MaxLength = 11
        Me.TxtNrCTPS.Name = "TxtNrCTPS"
        Me.TxtNrCTPS.Size = New System.Drawing.Size(219, 20)
        Me.TxtNrCTPS.TabIndex = 92
        Me.TxtNrCTPS.Tag = "504"
        '
        'MskDtValidadeCTPSEstrang
        '
        Me.MskDtValidadeCTPSEstrang.Caption = "Validade:"
        Me.MskDtValidadeCTPSEstrang.ConsiderNullAsZero = False
        Me.MskDtValidadeCTPSEstrang.DataType = SUControls.SUMaskDataType.Data
        Me.MskDtValidadeCTPSEstrang.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtValidadeCTPSEstrang.HelpButton = True
        Me.MskDtValidadeCTPSEstrang.KeyPreview = True
        Me.MskDtValidadeCTPSEstrang.Location = New System.Drawing.Point(416, 184)
        Me.MskDtValidadeCTPSEstrang.Mask = "DD/MM/YYYY"
        Me.MskDtValidadeCTPSEstrang.Name = "MskDtValidadeCTPSEstrang"
        Me.MskDtValidadeCTPSEstrang.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskDtValidadeCTPSEstrang.Size = New System.Drawing.Size(154, 20)
        Me.MskDtValidadeCTPSEstrang.TabIndex = 94
        Me.MskDtValidadeCTPSEstrang.Tag = "505"
        Me.MskDtValidadeCTPSEstrang.Version = SUControls.SUMaskButton.Help
        '
        'TxtSerieCTPS
        '
        Me.TxtSerieCTPS.ConsiderNullAsZero = False
        Me.TxtSerieCTPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSerieCTPS.KeyPreview = True
        Me.TxtSerieCTPS.Location = New System.Drawing.Point(287, 184)
        Me.TxtSerieCTPS.MaxLength = 4
        Me.TxtSerieCTPS.Name = "TxtSerieCTPS"
        Me.TxtSerieCTPS.Size = New System.Drawing.Size(38, 20)
        Me.TxtSerieCTPS.TabIndex = 93
        Me.TxtSerieCTPS.Tag = "504"
        '
        'MskDtExpedicaoCTPSEstran
        '
        Me.MskDtExpedicaoCTPSEstran.Caption = "Data de Expedição:"
        Me.MskDtExpedicaoCTPSEstran.ConsiderNullAsZero = False
        Me.MskDtExpedicaoCTPSEstran.DataType = SUControls.SUMaskDataType.Data
        Me.MskDtExpedicaoCTPSEstran.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtExpedicaoCTPSEstran.HelpButton = True
        Me.MskDtExpedicaoCTPSEstran.KeyPreview = True
        Me.MskDtExpedicaoCTPSEstran.Location = New System.Drawing.Point(88, 208)
        Me.MskDtExpedicaoCTPSEstran.Mask = "DD/MM/YYYY"
        Me.MskDtExpedicaoCTPSEstran.Name = "MskDtExpedicaoCTPSEstran"
        Me.MskDtExpedicaoCTPSEstran.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskDtExpedicaoCTPSEstran.Size = New System.Drawing.Size(206, 20)
        Me.MskDtExpedicaoCTPSEstran.TabIndex = 95
        Me.MskDtExpedicaoCTPSEstran.Tag = "506"
        Me.MskDtExpedicaoCTPSEstran.Version = SUControls.SUMaskButton.Help
        '
        'txtNmOrgaoEmissorRNE
        '
        Me.txtNmOrgaoEmissorRNE.Caption = "Orgão Emissor RNE:"
        Me.txtNmOrgaoEmissorRNE.ConsiderNullAsZero = False
        Me.txtNmOrgaoEmissorRNE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmOrgaoEmissorRNE.KeyPreview = True
        Me.txtNmOrgaoEmissorRNE.Location = New System.Drawing.Point(84, 160)
        Me.txtNmOrgaoEmissorRNE.MaxLength = 20
        Me.txtNmOrgaoEmissorRNE.Name = "txtNmOrgaoEmissorRNE"
        Me.txtNmOrgaoEmissorRNE.Size = New System.Drawing.Size(241, 20)
        Me.txtNmOrgaoEmissorRNE.TabIndex = 90
        Me.txtNmOrgaoEmissorRNE.Tag = "502"
        '
        'mskDtExpedicaoRNE
        '
        Me.mskDtExpedicaoRNE.Caption = "Data de Emissão RNE:"
        Me.mskDtExpedicaoRNE.ConsiderNullAsZero = False
        Me.mskDtExpedicaoRNE.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtExpedicaoRNE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtExpedicaoRNE.HelpButton = True
        Me.mskDtExpedicaoRNE.KeyPreview = True
        Me.mskDtExpedicaoRNE.Location = New System.Drawing.Point(348, 160)
        Me.mskDtExpedicaoRNE.Mask = "DD/MM/YYYY"
        Me.mskDtExpedicaoRNE.Name = "mskDtExpedicaoRNE"
        Me.mskDtExpedicaoRNE.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtExpedicaoRNE.Size = New System.Drawing.Size(222, 20)
        Me.mskDtExpedicaoRNE.TabIndex = 91
        Me.mskDtExpedicaoRNE.Tag = "503"
        Me.mskDtExpedicaoRNE.Version = SUControls.SUMaskButton.Help
        '
        'txtDsTipoDoVisto
        '
        Me.txtDsTipoDoVisto.BackColor = System.Drawing.SystemColors.Control
        Me.txtDsTipoDoVisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsTipoDoVisto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtDsTipoDoVisto.Location = New System.Drawing.Point(252, 51)
        Me.txtDsTipoDoVisto.Name = "txtDsTipoDoVisto"
        Me.txtDsTipoDoVisto.Size = New System.Drawing.Size(317, 69)
        Me.txtDsTipoDoVisto.TabIndex = 151
        '
        'picTabs_TabPage6
        '
        Me.picTabs_TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage6.Controls.Add(Me.trgTabela)
        Me.picTabs_TabPage6.Controls.Add(Me.lstTabela)
        Me.picTabs_TabPage6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage6.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage6.Name = "picTabs_TabPage6"
        Me.picTabs_TabPage6.Size = New System.Drawing.Size(645, 366)
        Me.picTabs_TabPage6.TabIndex = 6
        Me.picTabs_TabPage6.Text = "Cadastro Variável"
        '
        'trgTabela
        '
        Me.trgTabela.AutoRedraw = True
        Me.trgTabela.CausesValidation = False
        Me.trgTabela.Editable = True
        Me.trgTabela.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgTabela.KeyPreview = True
        SUGridColumn3.Editable = True
        SUGridColumn3.Mask = "&&&&&"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Editable = True
        SUGridColumn4.Mask = "&&&&&"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn3)
        SUGridLayout2.Columns.Add(SUGridColumn4)
        Me.trgTabela.Layouts.Add(SUGridLayout2)
        Me.trgTabela.Location = New System.Drawing.Point(156, 12)
        Me.trgTabela.Name = "trgTabela"
        Me.trgTabela.Size = New System.Drawing.Size(485, 340)
        Me.trgTabela.TabIndex = 160
        Me.trgTabela.UserLayout = False
        '
        'lstTabela
        '
        Me.lstTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTabela.ItemDataValues = "lstTabela\r0"
        Me.lstTabela.Location = New System.Drawing.Point(7, 11)
        Me.lstTabela.Name = "lstTabela"
        Me.lstTabela.Size = New System.Drawing.Size(143, 342)
        Me.lstTabela.TabIndex = 159
        '
        'picImpressao
        '
        Me.picImpressao.BackColor = System.Drawing.SystemColors.Control
        Me.picImpressao.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.picImpressao.Controls.Add(Me.cmdCancel)
        Me.picImpressao.Controls.Add(Me.cmdOk)
        Me.picImpressao.Controls.Add(Me.Frame1)
        Me.picImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picImpressao.ForeColor = System.Drawing.SystemColors.Control
        Me.picImpressao.Location = New System.Drawing.Point(136, 360)
        Me.picImpressao.Name = "picImpressao"
        Me.picImpressao.Size = New System.Drawing.Size(603, 249)
        Me.picImpressao.TabIndex = 152
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(334, 210)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(101, 29)
        Me.cmdCancel.TabIndex = 154
        Me.cmdCancel.Text = "&Cancela"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOk
        '
        Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOk.Location = New System.Drawing.Point(174, 210)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(101, 29)
        Me.cmdOk.TabIndex = 153
        Me.cmdOk.Text = "&OK"
        Me.cmdOk.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.chkEspecifico)
        Me.Frame1.Controls.Add(Me.optSimplificado)
        Me.Frame1.Controls.Add(Me.optCompleto)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(98, 26)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(411, 149)
        Me.Frame1.TabIndex = 155
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Relatório"
        '
        'chkEspecifico
        '
        Me.chkEspecifico.BackColor = System.Drawing.SystemColors.Control
        Me.chkEspecifico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEspecifico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEspecifico.Location = New System.Drawing.Point(178, 36)
        Me.chkEspecifico.Name = "chkEspecifico"
        Me.chkEspecifico.Size = New System.Drawing.Size(129, 25)
        Me.chkEspecifico.TabIndex = 158
        Me.chkEspecifico.Text = "Especí&fico"
        Me.chkEspecifico.UseVisualStyleBackColor = False
        '
        'optSimplificado
        '
        Me.optSimplificado.BackColor = System.Drawing.SystemColors.Control
        Me.optSimplificado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSimplificado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSimplificado.Location = New System.Drawing.Point(36, 38)
        Me.optSimplificado.Name = "optSimplificado"
        Me.optSimplificado.Size = New System.Drawing.Size(105, 19)
        Me.optSimplificado.TabIndex = 157
        Me.optSimplificado.TabStop = True
        Me.optSimplificado.Text = "Si&mplificado"
        Me.optSimplificado.UseVisualStyleBackColor = False
        '
        'optCompleto
        '
        Me.optCompleto.BackColor = System.Drawing.SystemColors.Control
        Me.optCompleto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCompleto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCompleto.Location = New System.Drawing.Point(38, 80)
        Me.optCompleto.Name = "optCompleto"
        Me.optCompleto.Size = New System.Drawing.Size(109, 23)
        Me.optCompleto.TabIndex = 156
        Me.optCompleto.TabStop = True
        Me.optCompleto.Text = "Com&pleto"
        Me.optCompleto.UseVisualStyleBackColor = False
        '
        'Label113
        '
        Me.Label113.BackColor = System.Drawing.SystemColors.Control
        Me.Label113.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label113.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label113.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label113.Location = New System.Drawing.Point(0, 11)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(117, 13)
        Me.Label113.TabIndex = 137
        Me.Label113.Text = "Nome do Cartório:"
        Me.Label113.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label114
        '
        Me.Label114.AutoSize = True
        Me.Label114.BackColor = System.Drawing.SystemColors.Control
        Me.Label114.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label114.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label114.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label114.Location = New System.Drawing.Point(0, 11)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(62, 13)
        Me.Label114.TabIndex = 140
        Me.Label114.Text = "Cidade/UF:"
        Me.Label114.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label153
        '
        Me.Label153.AutoSize = True
        Me.Label153.BackColor = System.Drawing.SystemColors.Control
        Me.Label153.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label153.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label153.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label153.Location = New System.Drawing.Point(1, 48)
        Me.Label153.Name = "Label153"
        Me.Label153.Size = New System.Drawing.Size(38, 13)
        Me.Label153.TabIndex = 106
        Me.Label153.Text = "Nome:"
        Me.Label153.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImagemVulto
        '
        Me.ImagemVulto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImagemVulto.Image = CType(resources.GetObject("ImagemVulto.Image"), System.Drawing.Image)
        Me.ImagemVulto.Location = New System.Drawing.Point(663, 255)
        Me.ImagemVulto.Name = "ImagemVulto"
        Me.ImagemVulto.Size = New System.Drawing.Size(121, 154)
        Me.ImagemVulto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ImagemVulto.TabIndex = 153
        Me.ImagemVulto.TabStop = False
        Me.ImagemVulto.Visible = False
        '
        'frmPessoa
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(778, 468)
        Me.Controls.Add(Me.ImagemVulto)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.CmdConsultaFoto)
        Me.Controls.Add(Me.txtnmPessoa)
        Me.Controls.Add(Me.Panel3D1)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.picImpressao)
        Me.Controls.Add(Me.Label113)
        Me.Controls.Add(Me.Label114)
        Me.Controls.Add(Me.Label153)
        Me.HelpContextID = 10000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(249, 252)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPessoa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "FRMPESSOA"
        Me.Text = "Registro de Pessoa"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmPessoa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel3D1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3D1.ResumeLayout(False)
        CType(Me.imgFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataCtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picPessoal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPessoal.ResumeLayout(False)
        Me.picPessoal.PerformLayout()
        CType(Me.mskDtObito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsApelido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmPessoaAbreviado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdNacionalidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdEstadoCivil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtNascimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtCdCidadeNascimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtNmPai, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtNmMae, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdRegimeCasamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrRegistroObito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ocxMasknmSocial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picDocumento.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        CType(Me.txtNrRegistroOc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsOrgaoEmissorOC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtExpedicaoOC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtValidadeOC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame5.ResumeLayout(False)
        CType(Me.mskDtEmissaoHabilitacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtValidadeHabilitacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsCategoriaHabilitacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCarteiraHabilitacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSgUFCNH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPrimeiraHabilitacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        CType(Me.MskDtEmisCartReservista, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdCidadeCartReservista, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSerieCarteiraReservista, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCategoriaReservista, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrCarteiraReservista, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ocxOrgaoEmissoCartReserv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.MskDtEmissaoTitEleitoral, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdCidadeTituloEleitoral, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrSecaoEleitoral, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrZonaEleitoral, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrTituloEleitoral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame4.ResumeLayout(False)
        CType(Me.txtSgEstadoIdentidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtNmOrgaoIdentidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtExpedicaoIdentidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrIdentidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrSerieCarteiraProf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrPis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCpf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSgEstadoCarteira, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtExpedicaoCTPS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtCadastroPIS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCarteiraprof, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.picComplementar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picComplementar.ResumeLayout(False)
        Me.picComplementar.PerformLayout()
        CType(Me.txtDsObservacaoDeficiencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraCertidoes.ResumeLayout(False)
        CType(Me.mskdtRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrLivro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmCartorio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrFolha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage3.ResumeLayout(False)
        CType(Me.picEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picEndereco.ResumeLayout(False)
        CType(Me.txtEmailPessoal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrCelular, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdCidadeLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsComplLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrDDD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrTelefone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrTelRecado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLogonIntranet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTipoLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage4.ResumeLayout(False)
        CType(Me.PicEscolaridade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicEscolaridade.ResumeLayout(False)
        CType(Me.tgrSerie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInstrucao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdInstrucao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage5.ResumeLayout(False)
        CType(Me.PicEstrangeiro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicEstrangeiro.ResumeLayout(False)
        CType(Me.mskTpVisto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAnoChegada, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtNrCIde, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtValidadeCIEstrang, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtNrCTPS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtValidadeCTPSEstrang, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtSerieCTPS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtExpedicaoCTPSEstran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmOrgaoEmissorRNE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtExpedicaoRNE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage6.ResumeLayout(False)
        CType(Me.trgTabela, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picImpressao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picImpressao.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.ImagemVulto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEntidadeExterna
    Inherits Torravo.GP.frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEntidadeExterna))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.chkinPessoa = New SUControls.SUCheckBox()
        Me.cmdEntidadeAnterior = New SUControls.SUFocusButton()
        Me.cmdUltimaEntidade = New SUControls.SUFocusButton()
        Me.cmdPrimeiraEntidade = New SUControls.SUFocusButton()
        Me.cmdProximaEntidade = New SUControls.SUFocusButton()
        Me.mskCdEntidade = New SUControls.SUMask()
        Me.txtnmEntidade = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraImpressao = New SUControls.SUFrame()
        Me.CmdCancela = New SUControls.SUCommandButton()
        Me.CmdOk = New SUControls.SUCommandButton()
        Me.Frame2 = New SUControls.SUFrame()
        Me.OptCompleta = New SUControls.SUOptionButton()
        Me.OptSimplificada = New SUControls.SUOptionButton()
        Me.SSTabEntidade = New SUControls.SUTab()
        Me.SSTabEntidade_TabPage0 = New System.Windows.Forms.TabPage()
        Me.txtDtNascimento = New SUControls.SUMask()
        Me.mskcdCategoriaTrabalhadorESocial = New SUControls.SUMask()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        Me.ChkinProdutorRural = New SUControls.SUCheckBox()
        Me.chkinConsideraSefip = New SUControls.SUCheckBox()
        Me.chkCooperativa = New SUControls.SUCheckBox()
        Me.cboTpInscricao = New SUControls.SUComboBox()
        Me.txtSgEstadoIdentidade = New SUControls.SUMask()
        Me.TxtNmOrgaoIdentidade = New SUControls.SUMask()
        Me.txtNrIdentidade = New SUControls.SUMask()
        Me.txtnrCampo2 = New SUControls.SUMask()
        Me.msknrInscricao = New SUControls.SUMask()
        Me.Frame1 = New SUControls.SUFrame()
        Me.mskDigContaCorrente = New SUControls.SUMask()
        Me.mskNrContaCorrente = New SUControls.SUMask()
        Me.mskNrAgenciaContaCor = New SUControls.SUMask()
        Me.mskNrBancoContaCor = New SUControls.SUMask()
        Me.txtNaEntidade = New SUControls.SUMask()
        Me.txtNrInscricaoEstadual = New SUControls.SUMask()
        Me.mskcdCategoria = New SUControls.SUMask()
        Me.mskcdAgenteNocivo = New SUControls.SUMask()
        Me.txtnrCampo1 = New SUControls.SUMask()
        Me.mskcdRegistroTrab = New SUControls.SUMask()
        Me.Label15 = New SUControls.SULabel()
        Me.SSTabEntidade_TabPage1 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist2 = New SUControls.SUTabAssist()
        Me.lblNmPais = New SUControls.SULabel()
        Me.Label9 = New SUControls.SULabel()
        Me.txtNrEndereco = New SUControls.SULabel()
        Me.mskCdTipoLogradouro = New SUControls.SUMask()
        Me.txtEmail = New SUControls.SUMask()
        Me.mskCdCep = New SUControls.SUMask()
        Me.txtdsComplemento = New SUControls.SUMask()
        Me.mskCdLogradouro = New SUControls.SUMask()
        Me.txtNrTelefone = New SUControls.SUMask()
        Me.txtNrFoneFax = New SUControls.SUMask()
        Me.mskNrEndereco = New SUControls.SUMask()
        Me.txtCdMunicipio = New SUControls.SUMask()
        Me.msknrCaixaPostal = New SUControls.SUMask()
        Me.MskCdBairro = New SUControls.SUMask()
        Me.txtdsEndereco = New SUControls.SUMask()
        Me.SSTabEntidade_TabPage2 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist3 = New SUControls.SUTabAssist()
        Me.cmdAtoLegal = New SUControls.SUFocusButton()
        Me.mskdsServicos = New SUControls.SUMask()
        Me.msknrContrato = New SUControls.SUMask()
        Me.mskDtFimContrato = New SUControls.SUMask()
        Me.mskDtIniContrato = New SUControls.SUMask()
        Me.SSTabEntidade_TabPage3 = New System.Windows.Forms.TabPage()
        Me.lblregPonto = New SUControls.SULabel()
        Me.lblcontApr = New SUControls.SULabel()
        Me.lblContEtEd = New SUControls.SULabel()
        Me.mskCdAtividadeEconomica = New SUControls.SUMask()
        Me.trgGrade = New SUControls.SUGrid()
        Me.mskNrProcessoAprendiz = New SUControls.SUMask()
        Me.cboRegPt = New SUControls.SUComboBox()
        Me.cboContApr = New SUControls.SUComboBox()
        Me.cboContEntEd = New SUControls.SUComboBox()
        Me.Label3 = New SUControls.SULabel()
        CType(Me.mskCdEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraImpressao.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.SSTabEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabEntidade.SuspendLayout()
        Me.SSTabEntidade_TabPage0.SuspendLayout()
        CType(Me.txtDtNascimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCategoriaTrabalhadorESocial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSgEstadoIdentidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtNmOrgaoIdentidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrIdentidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrCampo2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrInscricao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.mskDigContaCorrente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrContaCorrente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrAgenciaContaCor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrBancoContaCor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNaEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrInscricaoEstadual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCategoria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAgenteNocivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrCampo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdRegistroTrab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabEntidade_TabPage1.SuspendLayout()
        CType(Me.mskCdTipoLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsComplemento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrTelefone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrFoneFax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrCaixaPostal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabEntidade_TabPage2.SuspendLayout()
        CType(Me.mskdsServicos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFimContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtIniContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabEntidade_TabPage3.SuspendLayout()
        CType(Me.mskCdAtividadeEconomica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrProcessoAprendiz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkinPessoa
        '
        Me.chkinPessoa.AutoSize = True
        Me.chkinPessoa.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPessoa.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPessoa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPessoa.Location = New System.Drawing.Point(600, 47)
        Me.chkinPessoa.Name = "chkinPessoa"
        Me.chkinPessoa.Size = New System.Drawing.Size(150, 17)
        Me.chkinPessoa.TabIndex = 2
        Me.chkinPessoa.Text = "Funcionário com Contra&to:"
        Me.chkinPessoa.UseVisualStyleBackColor = False
        '
        'cmdEntidadeAnterior
        '
        Me.cmdEntidadeAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdEntidadeAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdEntidadeAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEntidadeAnterior.Image = CType(resources.GetObject("cmdEntidadeAnterior.Image"), System.Drawing.Image)
        Me.cmdEntidadeAnterior.Location = New System.Drawing.Point(139, 45)
        Me.cmdEntidadeAnterior.Name = "cmdEntidadeAnterior"
        Me.cmdEntidadeAnterior.Picture = CType(resources.GetObject("cmdEntidadeAnterior.Picture"), System.Drawing.Image)
        Me.cmdEntidadeAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdEntidadeAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdEntidadeAnterior.TabIndex = 50
        Me.cmdEntidadeAnterior.TabStop = False
        Me.cmdEntidadeAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdEntidadeAnterior.UseVisualStyleBackColor = False
        '
        'cmdUltimaEntidade
        '
        Me.cmdUltimaEntidade.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimaEntidade.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimaEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimaEntidade.Image = CType(resources.GetObject("cmdUltimaEntidade.Image"), System.Drawing.Image)
        Me.cmdUltimaEntidade.Location = New System.Drawing.Point(173, 45)
        Me.cmdUltimaEntidade.Name = "cmdUltimaEntidade"
        Me.cmdUltimaEntidade.Picture = CType(resources.GetObject("cmdUltimaEntidade.Picture"), System.Drawing.Image)
        Me.cmdUltimaEntidade.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimaEntidade.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimaEntidade.TabIndex = 47
        Me.cmdUltimaEntidade.TabStop = False
        Me.cmdUltimaEntidade.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimaEntidade.UseVisualStyleBackColor = False
        '
        'cmdPrimeiraEntidade
        '
        Me.cmdPrimeiraEntidade.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiraEntidade.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiraEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiraEntidade.Image = CType(resources.GetObject("cmdPrimeiraEntidade.Image"), System.Drawing.Image)
        Me.cmdPrimeiraEntidade.Location = New System.Drawing.Point(122, 45)
        Me.cmdPrimeiraEntidade.Name = "cmdPrimeiraEntidade"
        Me.cmdPrimeiraEntidade.Picture = CType(resources.GetObject("cmdPrimeiraEntidade.Picture"), System.Drawing.Image)
        Me.cmdPrimeiraEntidade.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiraEntidade.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiraEntidade.TabIndex = 48
        Me.cmdPrimeiraEntidade.TabStop = False
        Me.cmdPrimeiraEntidade.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiraEntidade.UseVisualStyleBackColor = False
        '
        'cmdProximaEntidade
        '
        Me.cmdProximaEntidade.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximaEntidade.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximaEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximaEntidade.Image = CType(resources.GetObject("cmdProximaEntidade.Image"), System.Drawing.Image)
        Me.cmdProximaEntidade.Location = New System.Drawing.Point(156, 45)
        Me.cmdProximaEntidade.Name = "cmdProximaEntidade"
        Me.cmdProximaEntidade.Picture = CType(resources.GetObject("cmdProximaEntidade.Picture"), System.Drawing.Image)
        Me.cmdProximaEntidade.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximaEntidade.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximaEntidade.TabIndex = 49
        Me.cmdProximaEntidade.TabStop = False
        Me.cmdProximaEntidade.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximaEntidade.UseVisualStyleBackColor = False
        '
        'mskCdEntidade
        '
        Me.mskCdEntidade.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdEntidade.Caption = "Código:"
        Me.mskCdEntidade.ConsiderNullAsZero = False
        Me.mskCdEntidade.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEntidade.HelpButton = True
        Me.mskCdEntidade.KeyPreview = True
        Me.mskCdEntidade.Location = New System.Drawing.Point(11, 45)
        Me.mskCdEntidade.Mask = "#####"
        Me.mskCdEntidade.Name = "mskCdEntidade"
        Me.mskCdEntidade.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskCdEntidade.Size = New System.Drawing.Size(110, 20)
        Me.mskCdEntidade.TabIndex = 0
        '
        'txtnmEntidade
        '
        Me.txtnmEntidade.Caption = "Nome Completo:"
        Me.txtnmEntidade.ConsiderNullAsZero = False
        Me.txtnmEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmEntidade.HelpButton = True
        Me.txtnmEntidade.KeyPreview = True
        Me.txtnmEntidade.Location = New System.Drawing.Point(190, 45)
        Me.txtnmEntidade.MaxLength = 45
        Me.txtnmEntidade.Name = "txtnmEntidade"
        Me.txtnmEntidade.Size = New System.Drawing.Size(410, 20)
        Me.txtnmEntidade.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Tag = "Gravacao permitida"
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(754, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'fraImpressao
        '
        Me.fraImpressao.BackColor = System.Drawing.SystemColors.Control
        Me.fraImpressao.Controls.Add(Me.CmdCancela)
        Me.fraImpressao.Controls.Add(Me.CmdOk)
        Me.fraImpressao.Controls.Add(Me.Frame2)
        Me.fraImpressao.Enabled = False
        Me.fraImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraImpressao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraImpressao.Location = New System.Drawing.Point(260, 184)
        Me.fraImpressao.Name = "fraImpressao"
        Me.fraImpressao.Size = New System.Drawing.Size(297, 161)
        Me.fraImpressao.TabIndex = 5
        Me.fraImpressao.TabStop = False
        Me.fraImpressao.Text = "Impressão"
        Me.fraImpressao.Visible = False
        '
        'CmdCancela
        '
        Me.CmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCancela.Enabled = False
        Me.CmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCancela.Location = New System.Drawing.Point(185, 116)
        Me.CmdCancela.Name = "CmdCancela"
        Me.CmdCancela.Size = New System.Drawing.Size(81, 25)
        Me.CmdCancela.TabIndex = 45
        Me.CmdCancela.Text = "Cancela"
        Me.CmdCancela.UseVisualStyleBackColor = False
        Me.CmdCancela.Visible = False
        '
        'CmdOk
        '
        Me.CmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.CmdOk.Enabled = False
        Me.CmdOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdOk.Location = New System.Drawing.Point(34, 114)
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.Size = New System.Drawing.Size(81, 25)
        Me.CmdOk.TabIndex = 44
        Me.CmdOk.Text = "OK"
        Me.CmdOk.UseVisualStyleBackColor = False
        Me.CmdOk.Visible = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.OptCompleta)
        Me.Frame2.Controls.Add(Me.OptSimplificada)
        Me.Frame2.Enabled = False
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(34, 26)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(233, 81)
        Me.Frame2.TabIndex = 42
        Me.Frame2.TabStop = False
        Me.Frame2.Visible = False
        '
        'OptCompleta
        '
        Me.OptCompleta.BackColor = System.Drawing.SystemColors.Control
        Me.OptCompleta.Enabled = False
        Me.OptCompleta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptCompleta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptCompleta.Location = New System.Drawing.Point(28, 22)
        Me.OptCompleta.Name = "OptCompleta"
        Me.OptCompleta.Size = New System.Drawing.Size(91, 18)
        Me.OptCompleta.TabIndex = 42
        Me.OptCompleta.TabStop = True
        Me.OptCompleta.Text = "&Completa"
        Me.OptCompleta.UseVisualStyleBackColor = False
        Me.OptCompleta.Visible = False
        '
        'OptSimplificada
        '
        Me.OptSimplificada.BackColor = System.Drawing.SystemColors.Control
        Me.OptSimplificada.Enabled = False
        Me.OptSimplificada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSimplificada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSimplificada.Location = New System.Drawing.Point(28, 44)
        Me.OptSimplificada.Name = "OptSimplificada"
        Me.OptSimplificada.Size = New System.Drawing.Size(91, 18)
        Me.OptSimplificada.TabIndex = 43
        Me.OptSimplificada.TabStop = True
        Me.OptSimplificada.Text = "&Simplificada"
        Me.OptSimplificada.UseVisualStyleBackColor = False
        Me.OptSimplificada.Visible = False
        '
        'SSTabEntidade
        '
        Me.SSTabEntidade.Controls.Add(Me.SSTabEntidade_TabPage0)
        Me.SSTabEntidade.Controls.Add(Me.SSTabEntidade_TabPage1)
        Me.SSTabEntidade.Controls.Add(Me.SSTabEntidade_TabPage2)
        Me.SSTabEntidade.Controls.Add(Me.SSTabEntidade_TabPage3)
        Me.SSTabEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabEntidade.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTabEntidade.Location = New System.Drawing.Point(8, 72)
        Me.SSTabEntidade.Multiline = True
        Me.SSTabEntidade.Name = "SSTabEntidade"
        Me.SSTabEntidade.SelectedIndex = 0
        Me.SSTabEntidade.ShowToolTips = True
        Me.SSTabEntidade.Size = New System.Drawing.Size(737, 425)
        Me.SSTabEntidade.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTabEntidade.Tab = 0
        Me.SSTabEntidade.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTabEntidade.TabIndex = 3
        Me.SSTabEntidade.TabMaxWidth = 0.0!
        Me.SSTabEntidade.TabStop = False
        '
        'SSTabEntidade_TabPage0
        '
        Me.SSTabEntidade_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.txtDtNascimento)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.mskcdCategoriaTrabalhadorESocial)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.SuTabAssist1)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.ChkinProdutorRural)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.chkinConsideraSefip)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.chkCooperativa)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.cboTpInscricao)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.txtSgEstadoIdentidade)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.TxtNmOrgaoIdentidade)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.txtNrIdentidade)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.txtnrCampo2)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.msknrInscricao)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.Frame1)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.txtNaEntidade)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.txtNrInscricaoEstadual)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.mskcdCategoria)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.mskcdAgenteNocivo)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.txtnrCampo1)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.mskcdRegistroTrab)
        Me.SSTabEntidade_TabPage0.Controls.Add(Me.Label15)
        Me.SSTabEntidade_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabEntidade_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTabEntidade_TabPage0.Name = "SSTabEntidade_TabPage0"
        Me.SSTabEntidade_TabPage0.Size = New System.Drawing.Size(729, 397)
        Me.SSTabEntidade_TabPage0.TabIndex = 0
        Me.SSTabEntidade_TabPage0.Text = "Cadastro"
        '
        'txtDtNascimento
        '
        Me.txtDtNascimento.Caption = "Data de Nascimento:"
        Me.txtDtNascimento.ConsiderNullAsZero = False
        Me.txtDtNascimento.DataType = SUControls.SUMaskDataType.Date
        Me.txtDtNascimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDtNascimento.KeyPreview = True
        Me.txtDtNascimento.Location = New System.Drawing.Point(318, 65)
        Me.txtDtNascimento.Mask = "DD/MM/YYYY"
        Me.txtDtNascimento.Name = "txtDtNascimento"
        Me.txtDtNascimento.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.txtDtNascimento.Size = New System.Drawing.Size(195, 20)
        Me.txtDtNascimento.TabIndex = 11
        Me.txtDtNascimento.Visible = False
        '
        'mskcdCategoriaTrabalhadorESocial
        '
        Me.mskcdCategoriaTrabalhadorESocial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdCategoriaTrabalhadorESocial.Caption = "Categoria do Trabalhador do eSocial:"
        Me.mskcdCategoriaTrabalhadorESocial.ConsiderNullAsZero = False
        Me.mskcdCategoriaTrabalhadorESocial.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdCategoriaTrabalhadorESocial.DescriptionLength = 42
        Me.mskcdCategoriaTrabalhadorESocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCategoriaTrabalhadorESocial.HelpButton = True
        Me.mskcdCategoriaTrabalhadorESocial.KeyPreview = True
        Me.mskcdCategoriaTrabalhadorESocial.Location = New System.Drawing.Point(8, 154)
        Me.mskcdCategoriaTrabalhadorESocial.Mask = "####"
        Me.mskcdCategoriaTrabalhadorESocial.Name = "mskcdCategoriaTrabalhadorESocial"
        Me.mskcdCategoriaTrabalhadorESocial.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskcdCategoriaTrabalhadorESocial.Size = New System.Drawing.Size(709, 20)
        Me.mskcdCategoriaTrabalhadorESocial.TabIndex = 17
        Me.mskcdCategoriaTrabalhadorESocial.Visible = False
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(621, 253)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(94, 13)
        Me.SuTabAssist1.TabIndex = 28
        Me.SuTabAssist1.TabObject = "SSTabEntidade"
        Me.SuTabAssist1.TabPage = 0
        '
        'ChkinProdutorRural
        '
        Me.ChkinProdutorRural.BackColor = System.Drawing.SystemColors.Control
        Me.ChkinProdutorRural.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkinProdutorRural.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkinProdutorRural.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkinProdutorRural.Location = New System.Drawing.Point(100, 226)
        Me.ChkinProdutorRural.Name = "ChkinProdutorRural"
        Me.ChkinProdutorRural.Size = New System.Drawing.Size(115, 19)
        Me.ChkinProdutorRural.TabIndex = 20
        Me.ChkinProdutorRural.Text = "  Produtor &Rural:"
        Me.ChkinProdutorRural.UseVisualStyleBackColor = False
        '
        'chkinConsideraSefip
        '
        Me.chkinConsideraSefip.BackColor = System.Drawing.SystemColors.Control
        Me.chkinConsideraSefip.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinConsideraSefip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinConsideraSefip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinConsideraSefip.Location = New System.Drawing.Point(100, 246)
        Me.chkinConsideraSefip.Name = "chkinConsideraSefip"
        Me.chkinConsideraSefip.Size = New System.Drawing.Size(115, 19)
        Me.chkinConsideraSefip.TabIndex = 21
        Me.chkinConsideraSefip.Text = "&Participa SEFIP:"
        Me.chkinConsideraSefip.UseVisualStyleBackColor = False
        '
        'chkCooperativa
        '
        Me.chkCooperativa.BackColor = System.Drawing.SystemColors.Control
        Me.chkCooperativa.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCooperativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCooperativa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCooperativa.Location = New System.Drawing.Point(118, 206)
        Me.chkCooperativa.Name = "chkCooperativa"
        Me.chkCooperativa.Size = New System.Drawing.Size(97, 19)
        Me.chkCooperativa.TabIndex = 19
        Me.chkCooperativa.Text = "C&ooperativa:"
        Me.chkCooperativa.UseVisualStyleBackColor = False
        '
        'cboTpInscricao
        '
        Me.cboTpInscricao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpInscricao.Location = New System.Drawing.Point(572, 20)
        Me.cboTpInscricao.Name = "cboTpInscricao"
        Me.cboTpInscricao.Size = New System.Drawing.Size(150, 21)
        Me.cboTpInscricao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpInscricao.TabIndex = 6
        '
        'txtSgEstadoIdentidade
        '
        Me.txtSgEstadoIdentidade.ConsiderNullAsZero = False
        Me.txtSgEstadoIdentidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSgEstadoIdentidade.KeyPreview = True
        Me.txtSgEstadoIdentidade.Location = New System.Drawing.Point(687, 65)
        Me.txtSgEstadoIdentidade.MaxLength = 2
        Me.txtSgEstadoIdentidade.Name = "txtSgEstadoIdentidade"
        Me.txtSgEstadoIdentidade.Size = New System.Drawing.Size(35, 20)
        Me.txtSgEstadoIdentidade.TabIndex = 13
        '
        'TxtNmOrgaoIdentidade
        '
        Me.TxtNmOrgaoIdentidade.Caption = "Orgão/UF:"
        Me.TxtNmOrgaoIdentidade.ConsiderNullAsZero = False
        Me.TxtNmOrgaoIdentidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNmOrgaoIdentidade.KeyPreview = True
        Me.TxtNmOrgaoIdentidade.Location = New System.Drawing.Point(512, 65)
        Me.TxtNmOrgaoIdentidade.MaxLength = 15
        Me.TxtNmOrgaoIdentidade.Name = "TxtNmOrgaoIdentidade"
        Me.TxtNmOrgaoIdentidade.Size = New System.Drawing.Size(173, 20)
        Me.TxtNmOrgaoIdentidade.TabIndex = 12
        '
        'txtNrIdentidade
        '
        Me.txtNrIdentidade.Caption = "Número da Identidade:"
        Me.txtNrIdentidade.ConsiderNullAsZero = False
        Me.txtNrIdentidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrIdentidade.KeyPreview = True
        Me.txtNrIdentidade.Location = New System.Drawing.Point(76, 65)
        Me.txtNrIdentidade.MaxLength = 14
        Me.txtNrIdentidade.Name = "txtNrIdentidade"
        Me.txtNrIdentidade.Size = New System.Drawing.Size(241, 20)
        Me.txtNrIdentidade.TabIndex = 10
        '
        'txtnrCampo2
        '
        Me.txtnrCampo2.Caption = "Nro de Funcionários do Tomador:"
        Me.txtnrCampo2.ConsiderNullAsZero = False
        Me.txtnrCampo2.DescriptionLength = 42
        Me.txtnrCampo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrCampo2.HelpButton = True
        Me.txtnrCampo2.KeyPreview = True
        Me.txtnrCampo2.Location = New System.Drawing.Point(24, 109)
        Me.txtnrCampo2.MaxLength = 32767
        Me.txtnrCampo2.Name = "txtnrCampo2"
        Me.txtnrCampo2.Size = New System.Drawing.Size(693, 20)
        Me.txtnrCampo2.TabIndex = 15
        '
        'msknrInscricao
        '
        Me.msknrInscricao.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrInscricao.Caption = "Inscrição:"
        Me.msknrInscricao.ConsiderNullAsZero = False
        Me.msknrInscricao.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrInscricao.KeyPreview = True
        Me.msknrInscricao.Location = New System.Drawing.Point(136, 43)
        Me.msknrInscricao.Mask = "0"
        Me.msknrInscricao.Name = "msknrInscricao"
        Me.msknrInscricao.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.msknrInscricao.Size = New System.Drawing.Size(181, 20)
        Me.msknrInscricao.TabIndex = 8
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.mskDigContaCorrente)
        Me.Frame1.Controls.Add(Me.mskNrContaCorrente)
        Me.Frame1.Controls.Add(Me.mskNrAgenciaContaCor)
        Me.Frame1.Controls.Add(Me.mskNrBancoContaCor)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(66, 276)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(646, 91)
        Me.Frame1.TabIndex = 23
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Conta Corrente"
        '
        'mskDigContaCorrente
        '
        Me.mskDigContaCorrente.Caption = "Dígito:"
        Me.mskDigContaCorrente.ConsiderNullAsZero = False
        Me.mskDigContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDigContaCorrente.KeyPreview = True
        Me.mskDigContaCorrente.Location = New System.Drawing.Point(232, 63)
        Me.mskDigContaCorrente.MaxLength = 2
        Me.mskDigContaCorrente.Name = "mskDigContaCorrente"
        Me.mskDigContaCorrente.Size = New System.Drawing.Size(81, 20)
        Me.mskDigContaCorrente.TabIndex = 27
        '
        'mskNrContaCorrente
        '
        Me.mskNrContaCorrente.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrContaCorrente.Caption = "Número da Conta:"
        Me.mskNrContaCorrente.ConsiderNullAsZero = False
        Me.mskNrContaCorrente.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrContaCorrente.KeyPreview = True
        Me.mskNrContaCorrente.Location = New System.Drawing.Point(30, 64)
        Me.mskNrContaCorrente.Mask = "###########"
        Me.mskNrContaCorrente.Name = "mskNrContaCorrente"
        Me.mskNrContaCorrente.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskNrContaCorrente.Size = New System.Drawing.Size(183, 20)
        Me.mskNrContaCorrente.TabIndex = 26
        '
        'mskNrAgenciaContaCor
        '
        Me.mskNrAgenciaContaCor.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrAgenciaContaCor.Caption = "Agência:"
        Me.mskNrAgenciaContaCor.ConsiderNullAsZero = False
        Me.mskNrAgenciaContaCor.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrAgenciaContaCor.DescriptionLength = 41
        Me.mskNrAgenciaContaCor.Enabled = False
        Me.mskNrAgenciaContaCor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrAgenciaContaCor.HelpButton = True
        Me.mskNrAgenciaContaCor.KeyPreview = True
        Me.mskNrAgenciaContaCor.Location = New System.Drawing.Point(74, 36)
        Me.mskNrAgenciaContaCor.Mask = "###0"
        Me.mskNrAgenciaContaCor.Name = "mskNrAgenciaContaCor"
        Me.mskNrAgenciaContaCor.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskNrAgenciaContaCor.Size = New System.Drawing.Size(565, 20)
        Me.mskNrAgenciaContaCor.TabIndex = 25
        '
        'mskNrBancoContaCor
        '
        Me.mskNrBancoContaCor.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrBancoContaCor.Caption = "Banco:"
        Me.mskNrBancoContaCor.ConsiderNullAsZero = False
        Me.mskNrBancoContaCor.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrBancoContaCor.DescriptionLength = 41
        Me.mskNrBancoContaCor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrBancoContaCor.HelpButton = True
        Me.mskNrBancoContaCor.KeyPreview = True
        Me.mskNrBancoContaCor.Location = New System.Drawing.Point(82, 12)
        Me.mskNrBancoContaCor.Mask = "###0"
        Me.mskNrBancoContaCor.Name = "mskNrBancoContaCor"
        Me.mskNrBancoContaCor.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskNrBancoContaCor.Size = New System.Drawing.Size(557, 20)
        Me.mskNrBancoContaCor.TabIndex = 24
        '
        'txtNaEntidade
        '
        Me.txtNaEntidade.Caption = "Nome Abreviado:"
        Me.txtNaEntidade.ConsiderNullAsZero = False
        Me.txtNaEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNaEntidade.KeyPreview = True
        Me.txtNaEntidade.Location = New System.Drawing.Point(100, 21)
        Me.txtNaEntidade.MaxLength = 27
        Me.txtNaEntidade.Name = "txtNaEntidade"
        Me.txtNaEntidade.Size = New System.Drawing.Size(357, 20)
        Me.txtNaEntidade.TabIndex = 4
        '
        'txtNrInscricaoEstadual
        '
        Me.txtNrInscricaoEstadual.Caption = "Inscrição Estadual:"
        Me.txtNrInscricaoEstadual.ConsiderNullAsZero = False
        Me.txtNrInscricaoEstadual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrInscricaoEstadual.KeyPreview = True
        Me.txtNrInscricaoEstadual.Location = New System.Drawing.Point(472, 43)
        Me.txtNrInscricaoEstadual.MaxLength = 17
        Me.txtNrInscricaoEstadual.Name = "txtNrInscricaoEstadual"
        Me.txtNrInscricaoEstadual.Size = New System.Drawing.Size(250, 20)
        Me.txtNrInscricaoEstadual.TabIndex = 9
        '
        'mskcdCategoria
        '
        Me.mskcdCategoria.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdCategoria.Caption = "Categoria do Trabalhador:"
        Me.mskcdCategoria.ConsiderNullAsZero = False
        Me.mskcdCategoria.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdCategoria.DescriptionLength = 42
        Me.mskcdCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCategoria.HelpButton = True
        Me.mskcdCategoria.KeyPreview = True
        Me.mskcdCategoria.Location = New System.Drawing.Point(60, 131)
        Me.mskcdCategoria.Mask = "####"
        Me.mskcdCategoria.Name = "mskcdCategoria"
        Me.mskcdCategoria.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskcdCategoria.Size = New System.Drawing.Size(657, 20)
        Me.mskcdCategoria.TabIndex = 16
        '
        'mskcdAgenteNocivo
        '
        Me.mskcdAgenteNocivo.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdAgenteNocivo.Caption = "Agente Nocivo:"
        Me.mskcdAgenteNocivo.ConsiderNullAsZero = False
        Me.mskcdAgenteNocivo.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdAgenteNocivo.DescriptionLength = 42
        Me.mskcdAgenteNocivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgenteNocivo.HelpButton = True
        Me.mskcdAgenteNocivo.KeyPreview = True
        Me.mskcdAgenteNocivo.Location = New System.Drawing.Point(108, 177)
        Me.mskcdAgenteNocivo.Mask = "##"
        Me.mskcdAgenteNocivo.Name = "mskcdAgenteNocivo"
        Me.mskcdAgenteNocivo.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskcdAgenteNocivo.Size = New System.Drawing.Size(609, 20)
        Me.mskcdAgenteNocivo.TabIndex = 18
        '
        'txtnrCampo1
        '
        Me.txtnrCampo1.Caption = "Verba Folha:"
        Me.txtnrCampo1.ConsiderNullAsZero = False
        Me.txtnrCampo1.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtnrCampo1.DescriptionLength = 42
        Me.txtnrCampo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrCampo1.HelpButton = True
        Me.txtnrCampo1.KeyPreview = True
        Me.txtnrCampo1.Location = New System.Drawing.Point(124, 87)
        Me.txtnrCampo1.Mask = "####"
        Me.txtnrCampo1.Name = "txtnrCampo1"
        Me.txtnrCampo1.Size = New System.Drawing.Size(593, 20)
        Me.txtnrCampo1.TabIndex = 14
        '
        'mskcdRegistroTrab
        '
        Me.mskcdRegistroTrab.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdRegistroTrab.Caption = "Código de Registro do Trabalhador:"
        Me.mskcdRegistroTrab.ConsiderNullAsZero = False
        Me.mskcdRegistroTrab.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdRegistroTrab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdRegistroTrab.KeyPreview = True
        Me.mskcdRegistroTrab.Location = New System.Drawing.Point(216, 246)
        Me.mskcdRegistroTrab.Mask = "####0"
        Me.mskcdRegistroTrab.Name = "mskcdRegistroTrab"
        Me.mskcdRegistroTrab.Size = New System.Drawing.Size(219, 20)
        Me.mskcdRegistroTrab.TabIndex = 22
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(478, 23)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(92, 13)
        Me.Label15.TabIndex = 52
        Me.Label15.Text = "Tipo de Inscrição:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SSTabEntidade_TabPage1
        '
        Me.SSTabEntidade_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabEntidade_TabPage1.Controls.Add(Me.SuTabAssist2)
        Me.SSTabEntidade_TabPage1.Controls.Add(Me.lblNmPais)
        Me.SSTabEntidade_TabPage1.Controls.Add(Me.Label9)
        Me.SSTabEntidade_TabPage1.Controls.Add(Me.txtNrEndereco)
        Me.SSTabEntidade_TabPage1.Controls.Add(Me.mskCdTipoLogradouro)
        Me.SSTabEntidade_TabPage1.Controls.Add(Me.txtEmail)
        Me.SSTabEntidade_TabPage1.Controls.Add(Me.mskCdCep)
        Me.SSTabEntidade_TabPage1.Controls.Add(Me.txtdsComplemento)
        Me.SSTabEntidade_TabPage1.Controls.Add(Me.mskCdLogradouro)
        Me.SSTabEntidade_TabPage1.Controls.Add(Me.txtNrTelefone)
        Me.SSTabEntidade_TabPage1.Controls.Add(Me.txtNrFoneFax)
        Me.SSTabEntidade_TabPage1.Controls.Add(Me.mskNrEndereco)
        Me.SSTabEntidade_TabPage1.Controls.Add(Me.txtCdMunicipio)
        Me.SSTabEntidade_TabPage1.Controls.Add(Me.msknrCaixaPostal)
        Me.SSTabEntidade_TabPage1.Controls.Add(Me.MskCdBairro)
        Me.SSTabEntidade_TabPage1.Controls.Add(Me.txtdsEndereco)
        Me.SSTabEntidade_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabEntidade_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTabEntidade_TabPage1.Name = "SSTabEntidade_TabPage1"
        Me.SSTabEntidade_TabPage1.Size = New System.Drawing.Size(729, 397)
        Me.SSTabEntidade_TabPage1.TabIndex = 1
        Me.SSTabEntidade_TabPage1.Text = "Endereço"
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(587, 311)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(94, 13)
        Me.SuTabAssist2.TabIndex = 37
        Me.SuTabAssist2.TabObject = "SSTabEntidade"
        Me.SuTabAssist2.TabPage = 1
        '
        'lblNmPais
        '
        Me.lblNmPais.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmPais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmPais.Location = New System.Drawing.Point(136, 65)
        Me.lblNmPais.Name = "lblNmPais"
        Me.lblNmPais.Size = New System.Drawing.Size(573, 2)
        Me.lblNmPais.TabIndex = 53
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(-8, 62)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(137, 17)
        Me.Label9.TabIndex = 54
        Me.Label9.Text = "País/UF:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtNrEndereco
        '
        Me.txtNrEndereco.BackColor = System.Drawing.SystemColors.Control
        Me.txtNrEndereco.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.txtNrEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrEndereco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtNrEndereco.Location = New System.Drawing.Point(428, 134)
        Me.txtNrEndereco.Name = "txtNrEndereco"
        Me.txtNrEndereco.Size = New System.Drawing.Size(25, 19)
        Me.txtNrEndereco.TabIndex = 55
        Me.txtNrEndereco.Text = "Nº :"
        Me.txtNrEndereco.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskCdTipoLogradouro
        '
        Me.mskCdTipoLogradouro.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdTipoLogradouro.Caption = "Tipo Logradouro:"
        Me.mskCdTipoLogradouro.ConsiderNullAsZero = False
        Me.mskCdTipoLogradouro.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdTipoLogradouro.DescriptionLength = 20
        Me.mskCdTipoLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTipoLogradouro.HelpButton = True
        Me.mskCdTipoLogradouro.KeyPreview = True
        Me.mskCdTipoLogradouro.Location = New System.Drawing.Point(38, 106)
        Me.mskCdTipoLogradouro.Mask = "###0"
        Me.mskCdTipoLogradouro.Name = "mskCdTipoLogradouro"
        Me.mskCdTipoLogradouro.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskCdTipoLogradouro.Size = New System.Drawing.Size(379, 20)
        Me.mskCdTipoLogradouro.TabIndex = 27
        '
        'txtEmail
        '
        Me.txtEmail.Caption = "E-mail:"
        Me.txtEmail.ConsiderNullAsZero = False
        Me.txtEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.KeyPreview = True
        Me.txtEmail.Location = New System.Drawing.Point(90, 257)
        Me.txtEmail.MaxLength = 50
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(449, 20)
        Me.txtEmail.TabIndex = 34
        '
        'mskCdCep
        '
        Me.mskCdCep.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdCep.Caption = "Cep:"
        Me.mskCdCep.ConsiderNullAsZero = False
        Me.mskCdCep.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdCep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCep.KeyPreview = True
        Me.mskCdCep.Location = New System.Drawing.Point(98, 234)
        Me.mskCdCep.Mask = "00000-000"
        Me.mskCdCep.Name = "mskCdCep"
        Me.mskCdCep.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskCdCep.Size = New System.Drawing.Size(113, 20)
        Me.mskCdCep.TabIndex = 33
        '
        'txtdsComplemento
        '
        Me.txtdsComplemento.Caption = "Complemento:"
        Me.txtdsComplemento.ConsiderNullAsZero = False
        Me.txtdsComplemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsComplemento.KeyPreview = True
        Me.txtdsComplemento.Location = New System.Drawing.Point(54, 157)
        Me.txtdsComplemento.MaxLength = 20
        Me.txtdsComplemento.Name = "txtdsComplemento"
        Me.txtdsComplemento.Size = New System.Drawing.Size(327, 20)
        Me.txtdsComplemento.TabIndex = 30
        '
        'mskCdLogradouro
        '
        Me.mskCdLogradouro.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdLogradouro.Caption = "Logradouro:"
        Me.mskCdLogradouro.ConsiderNullAsZero = False
        Me.mskCdLogradouro.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdLogradouro.HelpButton = True
        Me.mskCdLogradouro.KeyPreview = True
        Me.mskCdLogradouro.Location = New System.Drawing.Point(62, 81)
        Me.mskCdLogradouro.Mask = "###0"
        Me.mskCdLogradouro.Name = "mskCdLogradouro"
        Me.mskCdLogradouro.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskCdLogradouro.Size = New System.Drawing.Size(126, 20)
        Me.mskCdLogradouro.TabIndex = 26
        '
        'txtNrTelefone
        '
        Me.txtNrTelefone.Caption = "Número do Telefone:"
        Me.txtNrTelefone.ConsiderNullAsZero = False
        Me.txtNrTelefone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrTelefone.KeyPreview = True
        Me.txtNrTelefone.Location = New System.Drawing.Point(22, 283)
        Me.txtNrTelefone.MaxLength = 14
        Me.txtNrTelefone.Name = "txtNrTelefone"
        Me.txtNrTelefone.Size = New System.Drawing.Size(241, 20)
        Me.txtNrTelefone.TabIndex = 35
        '
        'txtNrFoneFax
        '
        Me.txtNrFoneFax.Caption = "Fax:"
        Me.txtNrFoneFax.ConsiderNullAsZero = False
        Me.txtNrFoneFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrFoneFax.KeyPreview = True
        Me.txtNrFoneFax.Location = New System.Drawing.Point(102, 311)
        Me.txtNrFoneFax.MaxLength = 14
        Me.txtNrFoneFax.Name = "txtNrFoneFax"
        Me.txtNrFoneFax.Size = New System.Drawing.Size(161, 20)
        Me.txtNrFoneFax.TabIndex = 36
        Me.txtNrFoneFax.Text = " "
        '
        'mskNrEndereco
        '
        Me.mskNrEndereco.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrEndereco.ConsiderNullAsZero = False
        Me.mskNrEndereco.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrEndereco.KeyPreview = True
        Me.mskNrEndereco.Location = New System.Drawing.Point(458, 131)
        Me.mskNrEndereco.Mask = "##########"
        Me.mskNrEndereco.Name = "mskNrEndereco"
        Me.mskNrEndereco.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskNrEndereco.Size = New System.Drawing.Size(81, 20)
        Me.mskNrEndereco.TabIndex = 29
        '
        'txtCdMunicipio
        '
        Me.txtCdMunicipio.Caption = "Cidade:"
        Me.txtCdMunicipio.ConsiderNullAsZero = False
        Me.txtCdMunicipio.DescriptionLength = 42
        Me.txtCdMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMunicipio.HelpButton = True
        Me.txtCdMunicipio.KeyPreview = True
        Me.txtCdMunicipio.Location = New System.Drawing.Point(86, 32)
        Me.txtCdMunicipio.MaxLength = 5
        Me.txtCdMunicipio.Name = "txtCdMunicipio"
        Me.txtCdMunicipio.Size = New System.Drawing.Size(615, 20)
        Me.txtCdMunicipio.TabIndex = 25
        '
        'msknrCaixaPostal
        '
        Me.msknrCaixaPostal.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrCaixaPostal.Caption = "Caixa Postal:"
        Me.msknrCaixaPostal.ConsiderNullAsZero = False
        Me.msknrCaixaPostal.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrCaixaPostal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrCaixaPostal.KeyPreview = True
        Me.msknrCaixaPostal.Location = New System.Drawing.Point(58, 211)
        Me.msknrCaixaPostal.Mask = "########"
        Me.msknrCaixaPostal.Name = "msknrCaixaPostal"
        Me.msknrCaixaPostal.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.msknrCaixaPostal.Size = New System.Drawing.Size(153, 20)
        Me.msknrCaixaPostal.TabIndex = 32
        '
        'MskCdBairro
        '
        Me.MskCdBairro.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskCdBairro.Caption = "Bairro:"
        Me.MskCdBairro.ConsiderNullAsZero = False
        Me.MskCdBairro.DataType = SUControls.SUMaskDataType.Numeric
        Me.MskCdBairro.DescriptionLength = 42
        Me.MskCdBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdBairro.HelpButton = True
        Me.MskCdBairro.KeyPreview = True
        Me.MskCdBairro.Location = New System.Drawing.Point(90, 185)
        Me.MskCdBairro.Mask = "####0"
        Me.MskCdBairro.Name = "MskCdBairro"
        Me.MskCdBairro.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.MskCdBairro.Size = New System.Drawing.Size(591, 20)
        Me.MskCdBairro.TabIndex = 31
        '
        'txtdsEndereco
        '
        Me.txtdsEndereco.Caption = "Endereço:"
        Me.txtdsEndereco.ConsiderNullAsZero = False
        Me.txtdsEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsEndereco.KeyPreview = True
        Me.txtdsEndereco.Location = New System.Drawing.Point(70, 131)
        Me.txtdsEndereco.MaxLength = 50
        Me.txtdsEndereco.Name = "txtdsEndereco"
        Me.txtdsEndereco.Size = New System.Drawing.Size(311, 20)
        Me.txtdsEndereco.TabIndex = 28
        '
        'SSTabEntidade_TabPage2
        '
        Me.SSTabEntidade_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabEntidade_TabPage2.Controls.Add(Me.SuTabAssist3)
        Me.SSTabEntidade_TabPage2.Controls.Add(Me.cmdAtoLegal)
        Me.SSTabEntidade_TabPage2.Controls.Add(Me.mskdsServicos)
        Me.SSTabEntidade_TabPage2.Controls.Add(Me.msknrContrato)
        Me.SSTabEntidade_TabPage2.Controls.Add(Me.mskDtFimContrato)
        Me.SSTabEntidade_TabPage2.Controls.Add(Me.mskDtIniContrato)
        Me.SSTabEntidade_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabEntidade_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTabEntidade_TabPage2.Name = "SSTabEntidade_TabPage2"
        Me.SSTabEntidade_TabPage2.Size = New System.Drawing.Size(729, 397)
        Me.SSTabEntidade_TabPage2.TabIndex = 2
        Me.SSTabEntidade_TabPage2.Text = "Contrato"
        '
        'SuTabAssist3
        '
        Me.SuTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist3.Location = New System.Drawing.Point(317, 325)
        Me.SuTabAssist3.Name = "SuTabAssist3"
        Me.SuTabAssist3.Size = New System.Drawing.Size(94, 13)
        Me.SuTabAssist3.TabIndex = 41
        Me.SuTabAssist3.TabObject = "SSTabEntidade"
        Me.SuTabAssist3.TabPage = 2
        '
        'cmdAtoLegal
        '
        Me.cmdAtoLegal.AutoSize = True
        Me.cmdAtoLegal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAtoLegal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAtoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtoLegal.Image = CType(resources.GetObject("cmdAtoLegal.Image"), System.Drawing.Image)
        Me.cmdAtoLegal.Location = New System.Drawing.Point(336, 19)
        Me.cmdAtoLegal.Name = "cmdAtoLegal"
        Me.cmdAtoLegal.Picture = CType(resources.GetObject("cmdAtoLegal.Picture"), System.Drawing.Image)
        Me.cmdAtoLegal.Size = New System.Drawing.Size(131, 25)
        Me.cmdAtoLegal.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAtoLegal.TabIndex = 56
        Me.cmdAtoLegal.Text = "&Ato Legal de Tabela"
        Me.cmdAtoLegal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAtoLegal.UseVisualStyleBackColor = False
        '
        'mskdsServicos
        '
        Me.mskdsServicos.Caption = "Descrição dos Serviços:"
        Me.mskdsServicos.ConsiderNullAsZero = False
        Me.mskdsServicos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsServicos.KeyPreview = True
        Me.mskdsServicos.Location = New System.Drawing.Point(64, 92)
        Me.mskdsServicos.MaxLength = 100
        Me.mskdsServicos.Name = "mskdsServicos"
        Me.mskdsServicos.Size = New System.Drawing.Size(545, 20)
        Me.mskdsServicos.TabIndex = 40
        '
        'msknrContrato
        '
        Me.msknrContrato.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrContrato.Caption = "Número do Contrato:"
        Me.msknrContrato.ConsiderNullAsZero = False
        Me.msknrContrato.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrContrato.HelpButton = True
        Me.msknrContrato.KeyPreview = True
        Me.msknrContrato.Location = New System.Drawing.Point(80, 20)
        Me.msknrContrato.Mask = "##########"
        Me.msknrContrato.Name = "msknrContrato"
        Me.msknrContrato.Size = New System.Drawing.Size(241, 20)
        Me.msknrContrato.TabIndex = 37
        '
        'mskDtFimContrato
        '
        Me.mskDtFimContrato.Caption = "Data de Fim do Contrato:"
        Me.mskDtFimContrato.ConsiderNullAsZero = False
        Me.mskDtFimContrato.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtFimContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFimContrato.KeyPreview = True
        Me.mskDtFimContrato.Location = New System.Drawing.Point(60, 68)
        Me.mskDtFimContrato.Mask = "DD/MM/YYYY"
        Me.mskDtFimContrato.Name = "mskDtFimContrato"
        Me.mskDtFimContrato.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskDtFimContrato.Size = New System.Drawing.Size(215, 20)
        Me.mskDtFimContrato.TabIndex = 39
        '
        'mskDtIniContrato
        '
        Me.mskDtIniContrato.Caption = "Data de Início do Contrato:"
        Me.mskDtIniContrato.ConsiderNullAsZero = False
        Me.mskDtIniContrato.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtIniContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtIniContrato.KeyPreview = True
        Me.mskDtIniContrato.Location = New System.Drawing.Point(48, 44)
        Me.mskDtIniContrato.Mask = "DD/MM/YYYY"
        Me.mskDtIniContrato.Name = "mskDtIniContrato"
        Me.mskDtIniContrato.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskDtIniContrato.Size = New System.Drawing.Size(227, 20)
        Me.mskDtIniContrato.TabIndex = 38
        '
        'SSTabEntidade_TabPage3
        '
        Me.SSTabEntidade_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabEntidade_TabPage3.Controls.Add(Me.lblregPonto)
        Me.SSTabEntidade_TabPage3.Controls.Add(Me.lblcontApr)
        Me.SSTabEntidade_TabPage3.Controls.Add(Me.lblContEtEd)
        Me.SSTabEntidade_TabPage3.Controls.Add(Me.mskCdAtividadeEconomica)
        Me.SSTabEntidade_TabPage3.Controls.Add(Me.trgGrade)
        Me.SSTabEntidade_TabPage3.Controls.Add(Me.mskNrProcessoAprendiz)
        Me.SSTabEntidade_TabPage3.Controls.Add(Me.cboRegPt)
        Me.SSTabEntidade_TabPage3.Controls.Add(Me.cboContApr)
        Me.SSTabEntidade_TabPage3.Controls.Add(Me.cboContEntEd)
        Me.SSTabEntidade_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabEntidade_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.SSTabEntidade_TabPage3.Name = "SSTabEntidade_TabPage3"
        Me.SSTabEntidade_TabPage3.Size = New System.Drawing.Size(729, 397)
        Me.SSTabEntidade_TabPage3.TabIndex = 3
        Me.SSTabEntidade_TabPage3.Text = "Informações Complementares"
        '
        'lblregPonto
        '
        Me.lblregPonto.AutoSize = True
        Me.lblregPonto.BackColor = System.Drawing.SystemColors.Control
        Me.lblregPonto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblregPonto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblregPonto.Location = New System.Drawing.Point(147, 24)
        Me.lblregPonto.Name = "lblregPonto"
        Me.lblregPonto.Size = New System.Drawing.Size(80, 13)
        Me.lblregPonto.TabIndex = 63
        Me.lblregPonto.Text = "Registro Ponto:"
        Me.lblregPonto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblcontApr
        '
        Me.lblcontApr.AutoSize = True
        Me.lblcontApr.BackColor = System.Drawing.SystemColors.Control
        Me.lblcontApr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcontApr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcontApr.Location = New System.Drawing.Point(98, 70)
        Me.lblcontApr.Name = "lblcontApr"
        Me.lblcontApr.Size = New System.Drawing.Size(127, 13)
        Me.lblcontApr.TabIndex = 64
        Me.lblcontApr.Text = "Contratação de Aprendiz:"
        Me.lblcontApr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblContEtEd
        '
        Me.lblContEtEd.AutoSize = True
        Me.lblContEtEd.BackColor = System.Drawing.SystemColors.Control
        Me.lblContEtEd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContEtEd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContEtEd.Location = New System.Drawing.Point(19, 119)
        Me.lblContEtEd.Name = "lblContEtEd"
        Me.lblContEtEd.Size = New System.Drawing.Size(208, 13)
        Me.lblContEtEd.TabIndex = 65
        Me.lblContEtEd.Text = "Contrata Aprendiz por Entidade Educativa:"
        Me.lblContEtEd.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskCdAtividadeEconomica
        '
        Me.mskCdAtividadeEconomica.Caption = "CNAE:"
        Me.mskCdAtividadeEconomica.ConsiderNullAsZero = False
        Me.mskCdAtividadeEconomica.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdAtividadeEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdAtividadeEconomica.KeyPreview = True
        Me.mskCdAtividadeEconomica.Location = New System.Drawing.Point(188, 45)
        Me.mskCdAtividadeEconomica.Mask = "#######"
        Me.mskCdAtividadeEconomica.Name = "mskCdAtividadeEconomica"
        Me.mskCdAtividadeEconomica.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskCdAtividadeEconomica.Size = New System.Drawing.Size(103, 20)
        Me.mskCdAtividadeEconomica.TabIndex = 58
        '
        'trgGrade
        '
        Me.trgGrade.AutoRedraw = True
        Me.trgGrade.Editable = True
        Me.trgGrade.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrade.Header = "Entidade Educativa"
        Me.trgGrade.InsertEmptyRowOnEnter = True
        Me.trgGrade.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        Me.trgGrade.Layouts.Add(SuGridLayout1)
        Me.trgGrade.Location = New System.Drawing.Point(20, 148)
        Me.trgGrade.Name = "trgGrade"
        Me.trgGrade.Size = New System.Drawing.Size(693, 193)
        Me.trgGrade.TabIndex = 62
        Me.trgGrade.UserLayout = False
        '
        'mskNrProcessoAprendiz
        '
        Me.mskNrProcessoAprendiz.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskNrProcessoAprendiz.Caption = "Processo Judicial:"
        Me.mskNrProcessoAprendiz.ConsiderNullAsZero = False
        Me.mskNrProcessoAprendiz.DisableCaptionDescription = False
        Me.mskNrProcessoAprendiz.Enabled = False
        Me.mskNrProcessoAprendiz.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrProcessoAprendiz.HelpButton = True
        Me.mskNrProcessoAprendiz.KeyPreview = True
        Me.mskNrProcessoAprendiz.Location = New System.Drawing.Point(132, 92)
        Me.mskNrProcessoAprendiz.MaxLength = 20
        Me.mskNrProcessoAprendiz.Name = "mskNrProcessoAprendiz"
        Me.mskNrProcessoAprendiz.Size = New System.Drawing.Size(271, 21)
        Me.mskNrProcessoAprendiz.TabIndex = 60
        '
        'cboRegPt
        '
        Me.cboRegPt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRegPt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRegPt.Location = New System.Drawing.Point(228, 20)
        Me.cboRegPt.Name = "cboRegPt"
        Me.cboRegPt.Size = New System.Drawing.Size(485, 21)
        Me.cboRegPt.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboRegPt.TabIndex = 57
        '
        'cboContApr
        '
        Me.cboContApr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContApr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboContApr.Location = New System.Drawing.Point(228, 68)
        Me.cboContApr.Name = "cboContApr"
        Me.cboContApr.Size = New System.Drawing.Size(485, 21)
        Me.cboContApr.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboContApr.TabIndex = 59
        '
        'cboContEntEd
        '
        Me.cboContEntEd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContEntEd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboContEntEd.Location = New System.Drawing.Point(228, 116)
        Me.cboContEntEd.Name = "cboContEntEd"
        Me.cboContEntEd.Size = New System.Drawing.Size(485, 21)
        Me.cboContEntEd.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboContEntEd.TabIndex = 61
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 46
        '
        'frmEntidadeExterna
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(754, 509)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkinPessoa)
        Me.Controls.Add(Me.cmdEntidadeAnterior)
        Me.Controls.Add(Me.cmdUltimaEntidade)
        Me.Controls.Add(Me.cmdPrimeiraEntidade)
        Me.Controls.Add(Me.cmdProximaEntidade)
        Me.Controls.Add(Me.mskCdEntidade)
        Me.Controls.Add(Me.txtnmEntidade)
        Me.Controls.Add(Me.fraImpressao)
        Me.Controls.Add(Me.SSTabEntidade)
        Me.Controls.Add(Me.Label3)
        Me.HelpContextID = 139500
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(184, 123)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEntidadeExterna"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Registro da Entidade"
        CType(Me.mskCdEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraImpressao.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        CType(Me.SSTabEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabEntidade.ResumeLayout(False)
        Me.SSTabEntidade_TabPage0.ResumeLayout(False)
        Me.SSTabEntidade_TabPage0.PerformLayout()
        CType(Me.txtDtNascimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCategoriaTrabalhadorESocial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSgEstadoIdentidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtNmOrgaoIdentidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrIdentidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrCampo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrInscricao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskDigContaCorrente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrContaCorrente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrAgenciaContaCor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrBancoContaCor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNaEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrInscricaoEstadual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCategoria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAgenteNocivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrCampo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdRegistroTrab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabEntidade_TabPage1.ResumeLayout(False)
        CType(Me.mskCdTipoLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsComplemento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrTelefone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrFoneFax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrCaixaPostal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabEntidade_TabPage2.ResumeLayout(False)
        Me.SSTabEntidade_TabPage2.PerformLayout()
        CType(Me.mskdsServicos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFimContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtIniContrato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabEntidade_TabPage3.ResumeLayout(False)
        Me.SSTabEntidade_TabPage3.PerformLayout()
        CType(Me.mskCdAtividadeEconomica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrProcessoAprendiz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Public WithEvents chkinPessoa As SUControls.SUCheckBox
    Public WithEvents cmdEntidadeAnterior As SUControls.SUFocusButton
    Public WithEvents cmdUltimaEntidade As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiraEntidade As SUControls.SUFocusButton
    Public WithEvents cmdProximaEntidade As SUControls.SUFocusButton
    Public WithEvents mskCdEntidade As SUControls.SUMask
    Public WithEvents txtnmEntidade As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraImpressao As SUControls.SUFrame
    Public WithEvents CmdCancela As SUControls.SUCommandButton
    Public WithEvents CmdOk As SUControls.SUCommandButton
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents OptCompleta As SUControls.SUOptionButton
    Public WithEvents OptSimplificada As SUControls.SUOptionButton
    Public WithEvents SSTabEntidade As SUControls.SUTab
    Public WithEvents SSTabEntidade_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents ChkinProdutorRural As SUControls.SUCheckBox
    Public WithEvents chkinConsideraSefip As SUControls.SUCheckBox
    Public WithEvents chkCooperativa As SUControls.SUCheckBox
    Public WithEvents cboTpInscricao As SUControls.SUComboBox
    Public WithEvents txtSgEstadoIdentidade As SUControls.SUMask
    Public WithEvents TxtNmOrgaoIdentidade As SUControls.SUMask
    Public WithEvents txtNrIdentidade As SUControls.SUMask
    Public WithEvents txtnrCampo2 As SUControls.SUMask
    Public WithEvents msknrInscricao As SUControls.SUMask
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskDigContaCorrente As SUControls.SUMask
    Public WithEvents mskNrContaCorrente As SUControls.SUMask
    Public WithEvents mskNrAgenciaContaCor As SUControls.SUMask
    Public WithEvents mskNrBancoContaCor As SUControls.SUMask
    Public WithEvents txtNaEntidade As SUControls.SUMask
    Public WithEvents txtNrInscricaoEstadual As SUControls.SUMask
    Public WithEvents mskcdCategoria As SUControls.SUMask
    Public WithEvents mskcdAgenteNocivo As SUControls.SUMask
    Public WithEvents txtnrCampo1 As SUControls.SUMask
    Public WithEvents mskcdRegistroTrab As SUControls.SUMask
    Public WithEvents Label15 As SUControls.SULabel
    Public WithEvents SSTabEntidade_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents lblNmPais As SUControls.SULabel
    Public WithEvents Label9 As SUControls.SULabel
    Public WithEvents txtNrEndereco As SUControls.SULabel
    Public WithEvents mskCdTipoLogradouro As SUControls.SUMask
    Public WithEvents txtEmail As SUControls.SUMask
    Public WithEvents mskCdCep As SUControls.SUMask
    Public WithEvents txtdsComplemento As SUControls.SUMask
    Public WithEvents mskCdLogradouro As SUControls.SUMask
    Public WithEvents txtNrTelefone As SUControls.SUMask
    Public WithEvents txtNrFoneFax As SUControls.SUMask
    Public WithEvents mskNrEndereco As SUControls.SUMask
    Public WithEvents txtCdMunicipio As SUControls.SUMask
    Public WithEvents msknrCaixaPostal As SUControls.SUMask
    Public WithEvents MskCdBairro As SUControls.SUMask
    Public WithEvents txtdsEndereco As SUControls.SUMask
    Public WithEvents SSTabEntidade_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents cmdAtoLegal As SUControls.SUFocusButton
    Public WithEvents mskdsServicos As SUControls.SUMask
    Public WithEvents msknrContrato As SUControls.SUMask
    Public WithEvents mskDtFimContrato As SUControls.SUMask
    Public WithEvents mskDtIniContrato As SUControls.SUMask
    Public WithEvents SSTabEntidade_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents lblregPonto As SUControls.SULabel
    Public WithEvents lblcontApr As SUControls.SULabel
    Public WithEvents lblContEtEd As SUControls.SULabel
    Public WithEvents mskCdAtividadeEconomica As SUControls.SUMask
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents mskNrProcessoAprendiz As SUControls.SUMask
    Public WithEvents cboRegPt As SUControls.SUComboBox
    Public WithEvents cboContApr As SUControls.SUComboBox
    Public WithEvents cboContEntEd As SUControls.SUComboBox
    Public WithEvents Label3 As SUControls.SULabel
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist3 As SUControls.SUTabAssist
    Public WithEvents txtDtNascimento As SUControls.SUMask
    Public WithEvents mskcdCategoriaTrabalhadorESocial As SUControls.SUMask
End Class

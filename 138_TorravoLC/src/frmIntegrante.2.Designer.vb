Partial Class frmIntegrante
    Inherits SUControls.SUForm

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIntegrante))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.cboPessoa = New SUControls.SUComboBox()
        Me.cboNaturezaCargo = New SUControls.SUComboBox()
        Me.mskcdIntegrante = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.msknrCPF = New SUControls.SUMask()
        Me.txtNmIntegrante = New SUControls.SUMask()
        Me.fraEnderecoMG = New SUControls.SUFrame()
        Me.fraEndereco = New SUControls.SUFrameNoBorder()
        Me.panLogradouro = New SUControls.SUPictureBox()
        Me.msknrImovel = New SUControls.SUMask()
        Me.msknrSegmento = New SUControls.SUMask()
        Me.Label6 = New SUControls.SULabel()
        Me.lblCep = New SUControls.SULabel()
        Me.lblnmBairro = New SUControls.SULabel()
        Me.lbldsSegmento = New SUControls.SULabel()
        Me.Label11 = New SUControls.SULabel()
        Me.Label12_001 = New SUControls.SULabel()
        Me.Label13 = New SUControls.SULabel()
        Me.mskcdMunicipio = New SUControls.SUMask()
        Me.mskcdPais = New SUControls.SUMask()
        Me.mskcdUF = New SUControls.SUMask()
        Me.txtdsComplementoLogradouro = New SUControls.SUMask()
        Me.panLocalExtra = New SUControls.SUPictureBox()
        Me.mskcdCepExtra = New SUControls.SUMask()
        Me.mskdsLogradouroExtra = New SUControls.SUMask()
        Me.mskdsBairroExtra = New SUControls.SUMask()
        Me.msknrImovelExtra = New SUControls.SUMask()
        Me.mskcdLogradouro = New SUControls.SUMask()
        Me.cmdLimpaEndereco = New SUControls.SUFocusButton()
        Me.trgContatoComercial = New SUControls.SUGrid()
        Me.mskDsCargoIntegrante = New SUControls.SUMask()
        Me.lblContato = New SUControls.SULabel()
        Me.msknrDocE = New SUControls.SUMask()
        Me.msknrCNPJ = New SUControls.SUMask()
        Me.lblPessoa = New SUControls.SULabel()
        Me.lblNaturezaCargo = New SUControls.SULabel()
        Me.trgConselhoProfissional = New SUControls.SUGrid()
        Me.cboVinculoProfissionalTCE = New SUControls.SUComboBox()
        Me.lblVinculoProfissionalTCE = New SUControls.SULabel()
        Me.mskNumeroInscricao = New SUControls.SUMask()
        CType(Me.mskcdIntegrante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrCPF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmIntegrante, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraEnderecoMG.SuspendLayout()
        Me.fraEndereco.SuspendLayout()
        CType(Me.panLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panLogradouro.SuspendLayout()
        CType(Me.msknrImovel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrSegmento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdPais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsComplementoLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panLocalExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panLocalExtra.SuspendLayout()
        CType(Me.mskcdCepExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsLogradouroExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsBairroExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrImovelExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgContatoComercial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDsCargoIntegrante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrDocE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrCNPJ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgConselhoProfissional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumeroInscricao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboPessoa
        '
        Me.cboPessoa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPessoa.Location = New System.Drawing.Point(472, 97)
        Me.cboPessoa.Name = "cboPessoa"
        Me.cboPessoa.Size = New System.Drawing.Size(203, 21)
        Me.cboPessoa.Style = 2
        Me.cboPessoa.TabIndex = 3
        Me.cboPessoa.Visible = False
        '
        'cboNaturezaCargo
        '
        Me.cboNaturezaCargo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNaturezaCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNaturezaCargo.Location = New System.Drawing.Point(120, 141)
        Me.cboNaturezaCargo.Name = "cboNaturezaCargo"
        Me.cboNaturezaCargo.Size = New System.Drawing.Size(203, 21)
        Me.cboNaturezaCargo.Style = 2
        Me.cboNaturezaCargo.TabIndex = 8
        '
        'mskcdIntegrante
        '
        Me.mskcdIntegrante.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdIntegrante.Caption = "Código:"
        Me.mskcdIntegrante.ConsiderNullAsZero = False
        Me.mskcdIntegrante.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdIntegrante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIntegrante.HelpButton = True
        Me.mskcdIntegrante.KeyPreview = True
        Me.mskcdIntegrante.Location = New System.Drawing.Point(77, 45)
        Me.mskcdIntegrante.Mask = "######"
        Me.mskcdIntegrante.Name = "mskcdIntegrante"
        Me.mskcdIntegrante.Scrollbars = SUControls.SUMaskScrollbars.orHorizontal
        Me.mskcdIntegrante.Size = New System.Drawing.Size(114, 20)
        Me.mskcdIntegrante.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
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
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(731, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'msknrCPF
        '
        Me.msknrCPF.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrCPF.Caption = "CPF:"
        Me.msknrCPF.ConsiderNullAsZero = False
        Me.msknrCPF.ConsiderNumberAsString = True
        Me.msknrCPF.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrCPF.KeyPreview = True
        Me.msknrCPF.Location = New System.Drawing.Point(89, 92)
        Me.msknrCPF.Mask = "000.000.###-##"
        Me.msknrCPF.Name = "msknrCPF"
        Me.msknrCPF.Scrollbars = SUControls.SUMaskScrollbars.orHorizontal
        Me.msknrCPF.Size = New System.Drawing.Size(122, 20)
        Me.msknrCPF.TabIndex = 4
        '
        'txtNmIntegrante
        '
        Me.txtNmIntegrante.Caption = "Nome:"
        Me.txtNmIntegrante.ConsiderNullAsZero = False
        Me.txtNmIntegrante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmIntegrante.KeyPreview = True
        Me.txtNmIntegrante.Location = New System.Drawing.Point(81, 68)
        Me.txtNmIntegrante.MaxLength = 50
        Me.txtNmIntegrante.Name = "txtNmIntegrante"
        Me.txtNmIntegrante.Size = New System.Drawing.Size(429, 20)
        Me.txtNmIntegrante.TabIndex = 2
        '
        'fraEnderecoMG
        '
        Me.fraEnderecoMG.BackColor = System.Drawing.SystemColors.Control
        Me.fraEnderecoMG.Controls.Add(Me.fraEndereco)
        Me.fraEnderecoMG.Enabled = False
        Me.fraEnderecoMG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEnderecoMG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEnderecoMG.Location = New System.Drawing.Point(6, 161)
        Me.fraEnderecoMG.Name = "fraEnderecoMG"
        Me.fraEnderecoMG.Size = New System.Drawing.Size(718, 348)
        Me.fraEnderecoMG.TabIndex = 10
        Me.fraEnderecoMG.TabStop = False
        Me.fraEnderecoMG.Text = "Endereço"
        '
        'fraEndereco
        '
        Me.fraEndereco.BackColor = System.Drawing.SystemColors.Info
        Me.fraEndereco.Controls.Add(Me.panLogradouro)
        Me.fraEndereco.Controls.Add(Me.mskcdMunicipio)
        Me.fraEndereco.Controls.Add(Me.mskcdPais)
        Me.fraEndereco.Controls.Add(Me.mskcdUF)
        Me.fraEndereco.Controls.Add(Me.txtdsComplementoLogradouro)
        Me.fraEndereco.Controls.Add(Me.panLocalExtra)
        Me.fraEndereco.Controls.Add(Me.mskcdLogradouro)
        Me.fraEndereco.Controls.Add(Me.cmdLimpaEndereco)
        Me.fraEndereco.Controls.Add(Me.trgContatoComercial)
        Me.fraEndereco.Controls.Add(Me.mskDsCargoIntegrante)
        Me.fraEndereco.Controls.Add(Me.lblContato)
        Me.fraEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEndereco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEndereco.Location = New System.Drawing.Point(6, 15)
        Me.fraEndereco.Name = "fraEndereco"
        Me.fraEndereco.Size = New System.Drawing.Size(706, 331)
        Me.fraEndereco.TabIndex = 8
        '
        'panLogradouro
        '
        Me.panLogradouro.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.panLogradouro.BorderStyle = 0
        Me.panLogradouro.Controls.Add(Me.msknrImovel)
        Me.panLogradouro.Controls.Add(Me.msknrSegmento)
        Me.panLogradouro.Controls.Add(Me.Label6)
        Me.panLogradouro.Controls.Add(Me.lblCep)
        Me.panLogradouro.Controls.Add(Me.lblnmBairro)
        Me.panLogradouro.Controls.Add(Me.lbldsSegmento)
        Me.panLogradouro.Controls.Add(Me.Label11)
        Me.panLogradouro.Controls.Add(Me.Label12_001)
        Me.panLogradouro.Controls.Add(Me.Label13)
        Me.panLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panLogradouro.ForeColor = System.Drawing.SystemColors.Control
        Me.panLogradouro.Location = New System.Drawing.Point(576, 104)
        Me.panLogradouro.Name = "panLogradouro"
        Me.panLogradouro.Size = New System.Drawing.Size(589, 72)
        Me.panLogradouro.TabIndex = 20
        '
        'msknrImovel
        '
        Me.msknrImovel.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrImovel.Caption = "Número:"
        Me.msknrImovel.ConsiderNullAsZero = False
        Me.msknrImovel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrImovel.KeyPreview = True
        Me.msknrImovel.Location = New System.Drawing.Point(23, 48)
        Me.msknrImovel.MaxLength = 32767
        Me.msknrImovel.Name = "msknrImovel"
        Me.msknrImovel.Size = New System.Drawing.Size(117, 20)
        Me.msknrImovel.TabIndex = 21
        '
        'msknrSegmento
        '
        Me.msknrSegmento.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrSegmento.Caption = "Segmento:"
        Me.msknrSegmento.ConsiderNullAsZero = False
        Me.msknrSegmento.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrSegmento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrSegmento.HelpButton = True
        Me.msknrSegmento.KeyPreview = True
        Me.msknrSegmento.Location = New System.Drawing.Point(12, 5)
        Me.msknrSegmento.Mask = "####"
        Me.msknrSegmento.Name = "msknrSegmento"
        Me.msknrSegmento.Scrollbars = SUControls.SUMaskScrollbars.orHorizontal
        Me.msknrSegmento.Size = New System.Drawing.Size(117, 20)
        Me.msknrSegmento.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = 0
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(144, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 13)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Descrição:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCep
        '
        Me.lblCep.BackColor = System.Drawing.SystemColors.Control
        Me.lblCep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCep.Location = New System.Drawing.Point(200, 52)
        Me.lblCep.Name = "lblCep"
        Me.lblCep.Size = New System.Drawing.Size(89, 13)
        Me.lblCep.TabIndex = 30
        '
        'lblnmBairro
        '
        Me.lblnmBairro.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmBairro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmBairro.Location = New System.Drawing.Point(200, 31)
        Me.lblnmBairro.Name = "lblnmBairro"
        Me.lblnmBairro.Size = New System.Drawing.Size(337, 13)
        Me.lblnmBairro.TabIndex = 29
        '
        'lbldsSegmento
        '
        Me.lbldsSegmento.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsSegmento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsSegmento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsSegmento.Location = New System.Drawing.Point(200, 9)
        Me.lbldsSegmento.Name = "lbldsSegmento"
        Me.lbldsSegmento.Size = New System.Drawing.Size(341, 13)
        Me.lbldsSegmento.TabIndex = 28
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = 0
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(171, 52)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(31, 13)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "CEP:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12_001
        '
        Me.Label12_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label12_001.BackStyle = 0
        Me.Label12_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12_001.Location = New System.Drawing.Point(-272, 50)
        Me.Label12_001.Name = "Label12_001"
        Me.Label12_001.Size = New System.Drawing.Size(100, 14)
        Me.Label12_001.TabIndex = 26
        Me.Label12_001.Text = "Número:"
        Me.Label12_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = 0
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(165, 29)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(37, 13)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "Bairro:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskcdMunicipio
        '
        Me.mskcdMunicipio.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdMunicipio.Caption = "Município:"
        Me.mskcdMunicipio.ConsiderNullAsZero = False
        Me.mskcdMunicipio.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdMunicipio.DescriptionLength = 40
        Me.mskcdMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMunicipio.HelpButton = True
        Me.mskcdMunicipio.KeyPreview = True
        Me.mskcdMunicipio.Location = New System.Drawing.Point(44, 55)
        Me.mskcdMunicipio.Mask = "######"
        Me.mskcdMunicipio.Name = "mskcdMunicipio"
        Me.mskcdMunicipio.Scrollbars = SUControls.SUMaskScrollbars.orHorizontal
        Me.mskcdMunicipio.Size = New System.Drawing.Size(578, 20)
        Me.mskcdMunicipio.TabIndex = 14
        '
        'mskcdPais
        '
        Me.mskcdPais.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdPais.Caption = "País:"
        Me.mskcdPais.ConsiderNullAsZero = False
        Me.mskcdPais.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdPais.DescriptionLength = 40
        Me.mskcdPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdPais.HelpButton = True
        Me.mskcdPais.KeyPreview = True
        Me.mskcdPais.Location = New System.Drawing.Point(67, 8)
        Me.mskcdPais.Mask = "####"
        Me.mskcdPais.Name = "mskcdPais"
        Me.mskcdPais.Scrollbars = SUControls.SUMaskScrollbars.orHorizontal
        Me.mskcdPais.Size = New System.Drawing.Size(534, 20)
        Me.mskcdPais.TabIndex = 12
        '
        'mskcdUF
        '
        Me.mskcdUF.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdUF.Caption = "UF:"
        Me.mskcdUF.ConsiderNullAsZero = False
        Me.mskcdUF.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdUF.DescriptionLength = 2
        Me.mskcdUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUF.HelpButton = True
        Me.mskcdUF.KeyPreview = True
        Me.mskcdUF.Location = New System.Drawing.Point(75, 31)
        Me.mskcdUF.Mask = "##"
        Me.mskcdUF.Name = "mskcdUF"
        Me.mskcdUF.Scrollbars = SUControls.SUMaskScrollbars.orHorizontal
        Me.mskcdUF.Size = New System.Drawing.Size(98, 20)
        Me.mskcdUF.TabIndex = 13
        '
        'txtdsComplementoLogradouro
        '
        Me.txtdsComplementoLogradouro.Caption = "Complemento:"
        Me.txtdsComplementoLogradouro.ConsiderNullAsZero = False
        Me.txtdsComplementoLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsComplementoLogradouro.HelpContextID = 30
        Me.txtdsComplementoLogradouro.KeyPreview = True
        Me.txtdsComplementoLogradouro.Location = New System.Drawing.Point(27, 179)
        Me.txtdsComplementoLogradouro.MaxLength = 50
        Me.txtdsComplementoLogradouro.Name = "txtdsComplementoLogradouro"
        Me.txtdsComplementoLogradouro.Size = New System.Drawing.Size(673, 20)
        Me.txtdsComplementoLogradouro.TabIndex = 22
        '
        'panLocalExtra
        '
        Me.panLocalExtra.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panLocalExtra.BorderStyle = 0
        Me.panLocalExtra.Controls.Add(Me.mskcdCepExtra)
        Me.panLocalExtra.Controls.Add(Me.mskdsLogradouroExtra)
        Me.panLocalExtra.Controls.Add(Me.mskdsBairroExtra)
        Me.panLocalExtra.Controls.Add(Me.msknrImovelExtra)
        Me.panLocalExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panLocalExtra.ForeColor = System.Drawing.SystemColors.Control
        Me.panLocalExtra.Location = New System.Drawing.Point(32, 104)
        Me.panLocalExtra.Name = "panLocalExtra"
        Me.panLocalExtra.Size = New System.Drawing.Size(493, 72)
        Me.panLocalExtra.TabIndex = 16
        Me.panLocalExtra.Visible = False
        '
        'mskcdCepExtra
        '
        Me.mskcdCepExtra.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdCepExtra.Caption = "CEP:"
        Me.mskcdCepExtra.ConsiderNullAsZero = False
        Me.mskcdCepExtra.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdCepExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCepExtra.KeyPreview = True
        Me.mskcdCepExtra.Location = New System.Drawing.Point(40, 50)
        Me.mskcdCepExtra.Mask = "0####-###"
        Me.mskcdCepExtra.Name = "mskcdCepExtra"
        Me.mskcdCepExtra.Scrollbars = SUControls.SUMaskScrollbars.orHorizontal
        Me.mskcdCepExtra.Size = New System.Drawing.Size(97, 20)
        Me.mskcdCepExtra.TabIndex = 19
        '
        'mskdsLogradouroExtra
        '
        Me.mskdsLogradouroExtra.Caption = "Descrição:"
        Me.mskdsLogradouroExtra.ConsiderNullAsZero = False
        Me.mskdsLogradouroExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsLogradouroExtra.KeyPreview = True
        Me.mskdsLogradouroExtra.Location = New System.Drawing.Point(12, 0)
        Me.mskdsLogradouroExtra.MaxLength = 50
        Me.mskdsLogradouroExtra.Name = "mskdsLogradouroExtra"
        Me.mskdsLogradouroExtra.Size = New System.Drawing.Size(349, 20)
        Me.mskdsLogradouroExtra.TabIndex = 16
        '
        'mskdsBairroExtra
        '
        Me.mskdsBairroExtra.Caption = "Bairro:"
        Me.mskdsBairroExtra.ConsiderNullAsZero = False
        Me.mskdsBairroExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsBairroExtra.KeyPreview = True
        Me.mskdsBairroExtra.Location = New System.Drawing.Point(32, 26)
        Me.mskdsBairroExtra.MaxLength = 30
        Me.mskdsBairroExtra.Name = "mskdsBairroExtra"
        Me.mskdsBairroExtra.Size = New System.Drawing.Size(265, 20)
        Me.mskdsBairroExtra.TabIndex = 18
        '
        'msknrImovelExtra
        '
        Me.msknrImovelExtra.Caption = "Nr:"
        Me.msknrImovelExtra.ConsiderNullAsZero = False
        Me.msknrImovelExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrImovelExtra.KeyPreview = True
        Me.msknrImovelExtra.Location = New System.Drawing.Point(368, 0)
        Me.msknrImovelExtra.MaxLength = 10
        Me.msknrImovelExtra.Name = "msknrImovelExtra"
        Me.msknrImovelExtra.Size = New System.Drawing.Size(93, 20)
        Me.msknrImovelExtra.TabIndex = 17
        '
        'mskcdLogradouro
        '
        Me.mskcdLogradouro.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdLogradouro.Caption = "Logradouro:"
        Me.mskcdLogradouro.ConsiderNullAsZero = False
        Me.mskcdLogradouro.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdLogradouro.DescriptionLength = 40
        Me.mskcdLogradouro.DisableCaptionDescription = False
        Me.mskcdLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLogradouro.HelpButton = True
        Me.mskcdLogradouro.KeyPreview = True
        Me.mskcdLogradouro.Location = New System.Drawing.Point(36, 80)
        Me.mskcdLogradouro.Mask = "#######"
        Me.mskcdLogradouro.Name = "mskcdLogradouro"
        Me.mskcdLogradouro.Scrollbars = SUControls.SUMaskScrollbars.orHorizontal
        Me.mskcdLogradouro.Size = New System.Drawing.Size(587, 20)
        Me.mskcdLogradouro.TabIndex = 15
        '
        'cmdLimpaEndereco
        '
        Me.cmdLimpaEndereco.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdLimpaEndereco.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdLimpaEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLimpaEndereco.Image = CType(resources.GetObject("cmdLimpaEndereco.Image"), System.Drawing.Image)
        Me.cmdLimpaEndereco.Location = New System.Drawing.Point(660, 2)
        Me.cmdLimpaEndereco.Name = "cmdLimpaEndereco"
        Me.cmdLimpaEndereco.Picture = CType(resources.GetObject("cmdLimpaEndereco.Picture"), System.Drawing.Image)
        Me.cmdLimpaEndereco.Size = New System.Drawing.Size(31, 27)
        Me.cmdLimpaEndereco.Style = 1
        Me.cmdLimpaEndereco.TabIndex = 34
        Me.cmdLimpaEndereco.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdLimpaEndereco, "Limpa dados do rótulo Endereço.")
        Me.cmdLimpaEndereco.UseVisualStyleBackColor = False
        '
        'trgContatoComercial
        '
        Me.trgContatoComercial.AutoRedraw = True
        Me.trgContatoComercial.Editable = True
        Me.trgContatoComercial.FillStyle = 0
        Me.trgContatoComercial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgContatoComercial.HorzScrollBar = SUControls.SUGridScrollBar.NoScroll
        Me.trgContatoComercial.InsertEmptyRowOnEnter = True
        Me.trgContatoComercial.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Tipo de Contato"
        SUGridColumn1.HelpButton = True
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.NoScroll
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 24
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Número ou Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.Length = 60
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.NoScroll
        SUGridColumn2.ToolTipType = SUControls.SUGridToolTipType.EntireContents
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 24
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Pessoa para Contato"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.Length = 100
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.NoScroll
        SUGridColumn3.ToolTipType = SUControls.SUGridToolTipType.EntireContents
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 22
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Observações"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn4.Length = 100
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.NoScroll
        SUGridColumn4.ToolTipType = SUControls.SUGridToolTipType.EntireContents
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 17
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn5.Header = "Link"
        SUGridColumn5.Length = 0
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.NoScroll
        SuGridVListItem1.Data = "1"
        SuGridVListItem1.Picture = CType(resources.GetObject("SuGridVListItem1.Picture"), System.Drawing.Image)
        SuGridVListItem1.Text = ""
        SuGridVListItem2.Data = "2"
        SuGridVListItem2.Picture = CType(resources.GetObject("SuGridVListItem2.Picture"), System.Drawing.Image)
        SuGridVListItem2.Text = ""
        SuGridVListItem3.Data = "3"
        SuGridVListItem3.Text = ""
        SUGridColumn5.VList.Add(SuGridVListItem1)
        SUGridColumn5.VList.Add(SuGridVListItem2)
        SUGridColumn5.VList.Add(SuGridVListItem3)
        SUGridColumn5.VListStyle = 16
        SUGridColumn5.VListTranslate = True
        SUGridColumn5.Width = 5
        SUGridColumn5.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        Me.trgContatoComercial.Layouts.Add(SUGridLayout1)
        Me.trgContatoComercial.LineInsertType = SUControls.SUGridLineInsertType.InsertAfter
        Me.trgContatoComercial.Location = New System.Drawing.Point(104, 204)
        Me.trgContatoComercial.Name = "trgContatoComercial"
        Me.trgContatoComercial.RemoveEmptyRowOnExit = True
        Me.trgContatoComercial.Size = New System.Drawing.Size(597, 88)
        Me.trgContatoComercial.TabIndex = 23
        '
        'mskDsCargoIntegrante
        '
        Me.mskDsCargoIntegrante.Caption = "Cargo do Integrante:"
        Me.mskDsCargoIntegrante.ConsiderNullAsZero = False
        Me.mskDsCargoIntegrante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDsCargoIntegrante.KeyPreview = True
        Me.mskDsCargoIntegrante.Location = New System.Drawing.Point(-4, 300)
        Me.mskDsCargoIntegrante.MaxLength = 100
        Me.mskDsCargoIntegrante.Name = "mskDsCargoIntegrante"
        Me.mskDsCargoIntegrante.Size = New System.Drawing.Size(705, 20)
        Me.mskDsCargoIntegrante.TabIndex = 24
        Me.mskDsCargoIntegrante.Visible = False
        '
        'lblContato
        '
        Me.lblContato.AutoSize = True
        Me.lblContato.BackColor = System.Drawing.SystemColors.Control
        Me.lblContato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContato.Location = New System.Drawing.Point(56, 204)
        Me.lblContato.Name = "lblContato"
        Me.lblContato.Size = New System.Drawing.Size(47, 13)
        Me.lblContato.TabIndex = 32
        Me.lblContato.Text = "Contato:"
        '
        'msknrDocE
        '
        Me.msknrDocE.Caption = "Documento Estrangeiro:"
        Me.msknrDocE.ConsiderNullAsZero = False
        Me.msknrDocE.ConsiderNumberAsString = True
        Me.msknrDocE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrDocE.KeyPreview = True
        Me.msknrDocE.Location = New System.Drawing.Point(328, 124)
        Me.msknrDocE.MaxLength = 25
        Me.msknrDocE.Name = "msknrDocE"
        Me.msknrDocE.Scrollbars = SUControls.SUMaskScrollbars.orHorizontal
        Me.msknrDocE.Size = New System.Drawing.Size(327, 20)
        Me.msknrDocE.TabIndex = 6
        Me.msknrDocE.Visible = False
        '
        'msknrCNPJ
        '
        Me.msknrCNPJ.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrCNPJ.Caption = "CNPJ:"
        Me.msknrCNPJ.ConsiderNullAsZero = False
        Me.msknrCNPJ.ConsiderNumberAsString = True
        Me.msknrCNPJ.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrCNPJ.KeyPreview = True
        Me.msknrCNPJ.Location = New System.Drawing.Point(244, 96)
        Me.msknrCNPJ.Mask = "00.000.###/####-##"
        Me.msknrCNPJ.Name = "msknrCNPJ"
        Me.msknrCNPJ.Scrollbars = SUControls.SUMaskScrollbars.orHorizontal
        Me.msknrCNPJ.Size = New System.Drawing.Size(155, 20)
        Me.msknrCNPJ.TabIndex = 5
        Me.msknrCNPJ.Visible = False
        '
        'lblPessoa
        '
        Me.lblPessoa.AutoSize = True
        Me.lblPessoa.BackColor = System.Drawing.SystemColors.Control
        Me.lblPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPessoa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPessoa.Location = New System.Drawing.Point(426, 100)
        Me.lblPessoa.Name = "lblPessoa"
        Me.lblPessoa.Size = New System.Drawing.Size(45, 13)
        Me.lblPessoa.TabIndex = 35
        Me.lblPessoa.Text = "Pessoa:"
        Me.lblPessoa.Visible = False
        '
        'lblNaturezaCargo
        '
        Me.lblNaturezaCargo.BackColor = System.Drawing.SystemColors.Control
        Me.lblNaturezaCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNaturezaCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNaturezaCargo.Location = New System.Drawing.Point(21, 144)
        Me.lblNaturezaCargo.Name = "lblNaturezaCargo"
        Me.lblNaturezaCargo.Size = New System.Drawing.Size(99, 13)
        Me.lblNaturezaCargo.TabIndex = 33
        Me.lblNaturezaCargo.Text = "Natureza do Cargo:"
        '
        'trgConselhoProfissional
        '
        Me.trgConselhoProfissional.AutoRedraw = True
        Me.trgConselhoProfissional.Editable = True
        Me.trgConselhoProfissional.FillStyle = 0
        Me.trgConselhoProfissional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgConselhoProfissional.Header = "Conselho Profissional"
        Me.trgConselhoProfissional.HelpContextID = 9
        Me.trgConselhoProfissional.InsertEmptyRowOnEnter = True
        Me.trgConselhoProfissional.KeyPreview = True
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn6.Editable = True
        SUGridColumn6.FetchAttributes = True
        SUGridColumn6.Header = "Código"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn6.HelpButton = True
        SUGridColumn6.LeaveIfEmpty = True
        SUGridColumn6.LeaveIfZero = True
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = "####"
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.NoScroll
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 12
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Header = "Sigla"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.NoScroll
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn8.FetchAttributes = True
        SUGridColumn8.Field = "nmIntegrante"
        SUGridColumn8.Header = "Descrição"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn8.Length = 0
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.NoScroll
        SUGridColumn8.ToolTipType = SUControls.SUGridToolTipType.EntireContents
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 70
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn9.Editable = True
        SUGridColumn9.Header = "Número"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn9.Length = 10
        SUGridColumn9.Mask = "##########"
        SUGridColumn9.Required = True
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.NoScroll
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn6)
        SUGridLayout2.Columns.Add(SUGridColumn7)
        SUGridLayout2.Columns.Add(SUGridColumn8)
        SUGridLayout2.Columns.Add(SUGridColumn9)
        Me.trgConselhoProfissional.Layouts.Add(SUGridLayout2)
        Me.trgConselhoProfissional.LineInsertType = SUControls.SUGridLineInsertType.InsertAfter
        Me.trgConselhoProfissional.Location = New System.Drawing.Point(8, 516)
        Me.trgConselhoProfissional.MarqueeStyle = SUControls.SUGridMarqueeStyle.vbHighlightCell
        Me.trgConselhoProfissional.Name = "trgConselhoProfissional"
        Me.trgConselhoProfissional.RemoveEmptyRowOnExit = True
        Me.trgConselhoProfissional.Size = New System.Drawing.Size(716, 85)
        Me.trgConselhoProfissional.TabIndex = 36
        '
        'cboVinculoProfissionalTCE
        '
        Me.cboVinculoProfissionalTCE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVinculoProfissionalTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboVinculoProfissionalTCE.Location = New System.Drawing.Point(515, 44)
        Me.cboVinculoProfissionalTCE.Name = "cboVinculoProfissionalTCE"
        Me.cboVinculoProfissionalTCE.Size = New System.Drawing.Size(203, 21)
        Me.cboVinculoProfissionalTCE.Style = 2
        Me.cboVinculoProfissionalTCE.TabIndex = 9
        '
        'lblVinculoProfissionalTCE
        '
        Me.lblVinculoProfissionalTCE.BackColor = System.Drawing.SystemColors.Control
        Me.lblVinculoProfissionalTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVinculoProfissionalTCE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVinculoProfissionalTCE.Location = New System.Drawing.Point(406, 48)
        Me.lblVinculoProfissionalTCE.Name = "lblVinculoProfissionalTCE"
        Me.lblVinculoProfissionalTCE.Size = New System.Drawing.Size(103, 13)
        Me.lblVinculoProfissionalTCE.TabIndex = 38
        Me.lblVinculoProfissionalTCE.Text = "Vínculo Profissional:"
        '
        'mskNumeroInscricao
        '
        Me.mskNumeroInscricao.Caption = "Número da Inscrição:"
        Me.mskNumeroInscricao.ConsiderNullAsZero = False
        Me.mskNumeroInscricao.ConsiderNumberAsString = True
        Me.mskNumeroInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumeroInscricao.KeyPreview = True
        Me.mskNumeroInscricao.Location = New System.Drawing.Point(9, 116)
        Me.mskNumeroInscricao.MaxLength = 10
        Me.mskNumeroInscricao.Name = "mskNumeroInscricao"
        Me.mskNumeroInscricao.Scrollbars = SUControls.SUMaskScrollbars.orHorizontal
        Me.mskNumeroInscricao.Size = New System.Drawing.Size(202, 20)
        Me.mskNumeroInscricao.TabIndex = 7
        '
        'frmIntegrante
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(731, 510)
        Me.Controls.Add(Me.mskNumeroInscricao)
        Me.Controls.Add(Me.cboVinculoProfissionalTCE)
        Me.Controls.Add(Me.lblVinculoProfissionalTCE)
        Me.Controls.Add(Me.trgConselhoProfissional)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboPessoa)
        Me.Controls.Add(Me.cboNaturezaCargo)
        Me.Controls.Add(Me.mskcdIntegrante)
        Me.Controls.Add(Me.msknrCPF)
        Me.Controls.Add(Me.txtNmIntegrante)
        Me.Controls.Add(Me.fraEnderecoMG)
        Me.Controls.Add(Me.msknrDocE)
        Me.Controls.Add(Me.msknrCNPJ)
        Me.Controls.Add(Me.lblPessoa)
        Me.Controls.Add(Me.lblNaturezaCargo)
        Me.HelpContextID = 404020000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(122, 279)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmIntegrante"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Integrante"
        CType(Me.mskcdIntegrante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrCPF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmIntegrante, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraEnderecoMG.ResumeLayout(False)
        Me.fraEndereco.ResumeLayout(False)
        Me.fraEndereco.PerformLayout()
        CType(Me.panLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panLogradouro.ResumeLayout(False)
        Me.panLogradouro.PerformLayout()
        CType(Me.msknrImovel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrSegmento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdPais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsComplementoLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panLocalExtra, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panLocalExtra.ResumeLayout(False)
        CType(Me.mskcdCepExtra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsLogradouroExtra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsBairroExtra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrImovelExtra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgContatoComercial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDsCargoIntegrante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrDocE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrCNPJ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgConselhoProfissional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumeroInscricao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

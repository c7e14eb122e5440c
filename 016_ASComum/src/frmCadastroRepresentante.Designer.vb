<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCadastroRepresentante
    Inherits SUControls.SUForm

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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' OBSERVAÇÃO: o procedimento abaixo é exigido pelo Windows Form Designer
    ' Pode ser modificado usando o Windows Form Designer.  
    ' Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCadastroRepresentante))
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.tabPrincipal = New SUControls.SUTab()
        Me.tabPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.FraDadosCadastrais = New SUControls.SUFrameNoBorder()
        Me.mskdsCargo = New SUControls.SUMask()
        Me.cboinPessoaFisicaJuridica = New SUControls.SUComboBox()
        Me.mskNrCNPJ = New SUControls.SUMask()
        Me.msknrIdentidade = New SUControls.SUMask()
        Me.mskNrCPF = New SUControls.SUMask()
        Me.msknrDocumentoEstrangeiro = New SUControls.SUMask()
        Me.lblinPessoaFisicaJuricia = New SUControls.SULabel()
        Me.tabPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.FraEndereco = New SUControls.SUFrameNoBorder()
        Me.panLocalExtra = New SUControls.SUPictureBox()
        Me.mskcdCepExtra = New SUControls.SUMask()
        Me.mskdsLogradouroExtra = New SUControls.SUMask()
        Me.mskdsBairroExtra = New SUControls.SUMask()
        Me.msknrImovelExtra = New SUControls.SUMask()
        Me.txtdsComplementoLogradouro = New SUControls.SUMask()
        Me.trgContato = New SUControls.SUGrid()
        Me.panLogradouro = New SUControls.SUPictureBox()
        Me.msknrImovel = New SUControls.SUMask()
        Me.ocxMask3_001 = New SUControls.SUMask()
        Me.msknrSegmento = New SUControls.SUMask()
        Me.Label6_001 = New SUControls.SULabel()
        Me.lblCep = New SUControls.SULabel()
        Me.lblnmBairro = New SUControls.SULabel()
        Me.lbldsSegmento = New SUControls.SULabel()
        Me.Label11_001 = New SUControls.SULabel()
        Me.Label12_001 = New SUControls.SULabel()
        Me.Label13_001 = New SUControls.SULabel()
        Me.mskcdMunicipio = New SUControls.SUMask()
        Me.mskcdLogradouro = New SUControls.SUMask()
        Me.mskcdPais = New SUControls.SUMask()
        Me.mskcdUF = New SUControls.SUMask()
        Me.picLimpa = New SUControls.SUFocusButton()
        Me.tabPrincipal_TabPage2 = New System.Windows.Forms.TabPage()
        Me.fraFornecedoresVinculados = New SUControls.SUFrame()
        Me.trgFornecedorRepresentante = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdRepresentante = New SUControls.SUMask()
        Me.txtnmRepresentante = New SUControls.SUMask()
        Me.mskValidaCPFCNPJ = New SUControls.SUMask()
        CType(Me.tabPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrincipal.SuspendLayout()
        Me.tabPrincipal_TabPage0.SuspendLayout()
        Me.FraDadosCadastrais.SuspendLayout()
        CType(Me.mskdsCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCNPJ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrIdentidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCPF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrDocumentoEstrangeiro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrincipal_TabPage1.SuspendLayout()
        Me.FraEndereco.SuspendLayout()
        CType(Me.panLocalExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panLocalExtra.SuspendLayout()
        CType(Me.mskcdCepExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsLogradouroExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsBairroExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrImovelExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsComplementoLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgContato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panLogradouro.SuspendLayout()
        CType(Me.msknrImovel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ocxMask3_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrSegmento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdPais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrincipal_TabPage2.SuspendLayout()
        Me.fraFornecedoresVinculados.SuspendLayout()
        CType(Me.trgFornecedorRepresentante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdRepresentante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmRepresentante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskValidaCPFCNPJ, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabPrincipal
        '
        Me.tabPrincipal.Controls.Add(Me.tabPrincipal_TabPage0)
        Me.tabPrincipal.Controls.Add(Me.tabPrincipal_TabPage1)
        Me.tabPrincipal.Controls.Add(Me.tabPrincipal_TabPage2)
        Me.tabPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrincipal.ItemSize = New System.Drawing.Size(62, 20)
        Me.tabPrincipal.Location = New System.Drawing.Point(8, 88)
        Me.tabPrincipal.Multiline = True
        Me.tabPrincipal.Name = "tabPrincipal"
        Me.tabPrincipal.SelectedIndex = 0
        Me.tabPrincipal.ShowToolTips = True
        Me.tabPrincipal.Size = New System.Drawing.Size(741, 321)
        Me.tabPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabPrincipal.Tab = 0
        Me.tabPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabPrincipal.TabIndex = 2
        Me.tabPrincipal.TabMaxWidth = 0!
        Me.tabPrincipal.TabStop = False
        '
        'tabPrincipal_TabPage0
        '
        Me.tabPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tabPrincipal_TabPage0.Controls.Add(Me.FraDadosCadastrais)
        Me.tabPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrincipal_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.tabPrincipal_TabPage0.Name = "tabPrincipal_TabPage0"
        Me.tabPrincipal_TabPage0.Size = New System.Drawing.Size(733, 293)
        Me.tabPrincipal_TabPage0.TabIndex = 0
        Me.tabPrincipal_TabPage0.Text = "Dados Cadastrais"
        '
        'FraDadosCadastrais
        '
        Me.FraDadosCadastrais.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FraDadosCadastrais.Controls.Add(Me.mskdsCargo)
        Me.FraDadosCadastrais.Controls.Add(Me.cboinPessoaFisicaJuridica)
        Me.FraDadosCadastrais.Controls.Add(Me.mskNrCNPJ)
        Me.FraDadosCadastrais.Controls.Add(Me.msknrIdentidade)
        Me.FraDadosCadastrais.Controls.Add(Me.mskNrCPF)
        Me.FraDadosCadastrais.Controls.Add(Me.msknrDocumentoEstrangeiro)
        Me.FraDadosCadastrais.Controls.Add(Me.lblinPessoaFisicaJuricia)
        Me.FraDadosCadastrais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraDadosCadastrais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraDadosCadastrais.Location = New System.Drawing.Point(12, 4)
        Me.FraDadosCadastrais.Name = "FraDadosCadastrais"
        Me.FraDadosCadastrais.Size = New System.Drawing.Size(717, 285)
        Me.FraDadosCadastrais.TabIndex = 3
        '
        'mskdsCargo
        '
        Me.mskdsCargo.Caption = "Cargo:"
        Me.mskdsCargo.ConsiderNullAsZero = False
        Me.mskdsCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsCargo.KeyPreview = True
        Me.mskdsCargo.Location = New System.Drawing.Point(89, 104)
        Me.mskdsCargo.MaxLength = 100
        Me.mskdsCargo.Name = "mskdsCargo"
        Me.mskdsCargo.Size = New System.Drawing.Size(584, 20)
        Me.mskdsCargo.TabIndex = 7
        Me.mskdsCargo.Visible = False
        '
        'cboinPessoaFisicaJuridica
        '
        Me.cboinPessoaFisicaJuridica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboinPessoaFisicaJuridica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboinPessoaFisicaJuridica.HelpContextID = 3
        Me.cboinPessoaFisicaJuridica.Location = New System.Drawing.Point(129, 8)
        Me.cboinPessoaFisicaJuridica.Name = "cboinPessoaFisicaJuridica"
        Me.cboinPessoaFisicaJuridica.Size = New System.Drawing.Size(114, 21)
        Me.cboinPessoaFisicaJuridica.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboinPessoaFisicaJuridica.TabIndex = 1
        '
        'mskNrCNPJ
        '
        Me.mskNrCNPJ.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrCNPJ.Caption = "CNPJ:"
        Me.mskNrCNPJ.DataType = SUControls.SUMaskDataType.Number
        Me.mskNrCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCNPJ.HelpContextID = 4
        Me.mskNrCNPJ.KeyPreview = True
        Me.mskNrCNPJ.Location = New System.Drawing.Point(89, 33)
        Me.mskNrCNPJ.Mask = "00.000.###/####-##"
        Me.mskNrCNPJ.Name = "mskNrCNPJ"
        Me.mskNrCNPJ.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskNrCNPJ.Size = New System.Drawing.Size(153, 20)
        Me.mskNrCNPJ.TabIndex = 3
        '
        'msknrIdentidade
        '
        Me.msknrIdentidade.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrIdentidade.Caption = "Identidade:"
        Me.msknrIdentidade.ConsiderNullAsZero = False
        Me.msknrIdentidade.DataType = SUControls.SUMaskDataType.Number
        Me.msknrIdentidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrIdentidade.HelpContextID = 4
        Me.msknrIdentidade.KeyPreview = True
        Me.msknrIdentidade.Location = New System.Drawing.Point(65, 56)
        Me.msknrIdentidade.Mask = "##############"
        Me.msknrIdentidade.Name = "msknrIdentidade"
        Me.msknrIdentidade.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.msknrIdentidade.Size = New System.Drawing.Size(177, 20)
        Me.msknrIdentidade.TabIndex = 5
        '
        'mskNrCPF
        '
        Me.mskNrCPF.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrCPF.Caption = "CPF:"
        Me.mskNrCPF.DataType = SUControls.SUMaskDataType.Number
        Me.mskNrCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCPF.HelpContextID = 4
        Me.mskNrCPF.KeyPreview = True
        Me.mskNrCPF.Location = New System.Drawing.Point(97, 33)
        Me.mskNrCPF.Mask = "000.000.###-##"
        Me.mskNrCPF.Name = "mskNrCPF"
        Me.mskNrCPF.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskNrCPF.Size = New System.Drawing.Size(119, 20)
        Me.mskNrCPF.TabIndex = 2
        '
        'msknrDocumentoEstrangeiro
        '
        Me.msknrDocumentoEstrangeiro.Caption = "Documento Estrangeiro:"
        Me.msknrDocumentoEstrangeiro.ConsiderNullAsZero = False
        Me.msknrDocumentoEstrangeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrDocumentoEstrangeiro.HelpContextID = 5
        Me.msknrDocumentoEstrangeiro.KeyPreview = True
        Me.msknrDocumentoEstrangeiro.Location = New System.Drawing.Point(5, 80)
        Me.msknrDocumentoEstrangeiro.MaxLength = 25
        Me.msknrDocumentoEstrangeiro.Name = "msknrDocumentoEstrangeiro"
        Me.msknrDocumentoEstrangeiro.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.msknrDocumentoEstrangeiro.Size = New System.Drawing.Size(285, 20)
        Me.msknrDocumentoEstrangeiro.TabIndex = 6
        Me.msknrDocumentoEstrangeiro.Visible = False
        '
        'lblinPessoaFisicaJuricia
        '
        Me.lblinPessoaFisicaJuricia.AutoSize = True
        Me.lblinPessoaFisicaJuricia.BackColor = System.Drawing.SystemColors.Control
        Me.lblinPessoaFisicaJuricia.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblinPessoaFisicaJuricia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinPessoaFisicaJuricia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblinPessoaFisicaJuricia.Location = New System.Drawing.Point(67, 10)
        Me.lblinPessoaFisicaJuricia.Name = "lblinPessoaFisicaJuricia"
        Me.lblinPessoaFisicaJuricia.Size = New System.Drawing.Size(45, 13)
        Me.lblinPessoaFisicaJuricia.TabIndex = 0
        Me.lblinPessoaFisicaJuricia.Text = "Pessoa:"
        Me.lblinPessoaFisicaJuricia.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tabPrincipal_TabPage1
        '
        Me.tabPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.tabPrincipal_TabPage1.Controls.Add(Me.FraEndereco)
        Me.tabPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.tabPrincipal_TabPage1.Name = "tabPrincipal_TabPage1"
        Me.tabPrincipal_TabPage1.Size = New System.Drawing.Size(733, 293)
        Me.tabPrincipal_TabPage1.TabIndex = 1
        Me.tabPrincipal_TabPage1.Text = "Endereço"
        '
        'FraEndereco
        '
        Me.FraEndereco.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FraEndereco.Controls.Add(Me.panLocalExtra)
        Me.FraEndereco.Controls.Add(Me.txtdsComplementoLogradouro)
        Me.FraEndereco.Controls.Add(Me.trgContato)
        Me.FraEndereco.Controls.Add(Me.panLogradouro)
        Me.FraEndereco.Controls.Add(Me.mskcdMunicipio)
        Me.FraEndereco.Controls.Add(Me.mskcdLogradouro)
        Me.FraEndereco.Controls.Add(Me.mskcdPais)
        Me.FraEndereco.Controls.Add(Me.mskcdUF)
        Me.FraEndereco.Controls.Add(Me.picLimpa)
        Me.FraEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraEndereco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraEndereco.Location = New System.Drawing.Point(8, 4)
        Me.FraEndereco.Name = "FraEndereco"
        Me.FraEndereco.Size = New System.Drawing.Size(723, 289)
        Me.FraEndereco.TabIndex = 11
        '
        'panLocalExtra
        '
        Me.panLocalExtra.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panLocalExtra.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.panLocalExtra.Controls.Add(Me.mskcdCepExtra)
        Me.panLocalExtra.Controls.Add(Me.mskdsLogradouroExtra)
        Me.panLocalExtra.Controls.Add(Me.mskdsBairroExtra)
        Me.panLocalExtra.Controls.Add(Me.msknrImovelExtra)
        Me.panLocalExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panLocalExtra.ForeColor = System.Drawing.SystemColors.Control
        Me.panLocalExtra.Location = New System.Drawing.Point(194, 107)
        Me.panLocalExtra.Name = "panLocalExtra"
        Me.panLocalExtra.Size = New System.Drawing.Size(521, 72)
        Me.panLocalExtra.TabIndex = 18
        Me.panLocalExtra.Visible = False
        '
        'mskcdCepExtra
        '
        Me.mskcdCepExtra.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdCepExtra.Caption = "CEP:"
        Me.mskcdCepExtra.ConsiderNullAsZero = False
        Me.mskcdCepExtra.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdCepExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCepExtra.HelpContextID = 16
        Me.mskcdCepExtra.KeyPreview = True
        Me.mskcdCepExtra.Location = New System.Drawing.Point(43, 50)
        Me.mskcdCepExtra.Mask = "#####-###"
        Me.mskcdCepExtra.Name = "mskcdCepExtra"
        Me.mskcdCepExtra.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdCepExtra.Size = New System.Drawing.Size(97, 20)
        Me.mskcdCepExtra.TabIndex = 22
        '
        'mskdsLogradouroExtra
        '
        Me.mskdsLogradouroExtra.Caption = "Descrição:"
        Me.mskdsLogradouroExtra.ConsiderNullAsZero = False
        Me.mskdsLogradouroExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsLogradouroExtra.HelpContextID = 13
        Me.mskdsLogradouroExtra.KeyPreview = True
        Me.mskdsLogradouroExtra.Location = New System.Drawing.Point(15, 0)
        Me.mskdsLogradouroExtra.MaxLength = 50
        Me.mskdsLogradouroExtra.Name = "mskdsLogradouroExtra"
        Me.mskdsLogradouroExtra.Size = New System.Drawing.Size(379, 20)
        Me.mskdsLogradouroExtra.TabIndex = 19
        '
        'mskdsBairroExtra
        '
        Me.mskdsBairroExtra.Caption = "Bairro:"
        Me.mskdsBairroExtra.ConsiderNullAsZero = False
        Me.mskdsBairroExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsBairroExtra.HelpContextID = 15
        Me.mskdsBairroExtra.KeyPreview = True
        Me.mskdsBairroExtra.Location = New System.Drawing.Point(35, 25)
        Me.mskdsBairroExtra.MaxLength = 30
        Me.mskdsBairroExtra.Name = "mskdsBairroExtra"
        Me.mskdsBairroExtra.Size = New System.Drawing.Size(265, 20)
        Me.mskdsBairroExtra.TabIndex = 21
        '
        'msknrImovelExtra
        '
        Me.msknrImovelExtra.Caption = "Número:"
        Me.msknrImovelExtra.ConsiderNullAsZero = False
        Me.msknrImovelExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrImovelExtra.HelpContextID = 14
        Me.msknrImovelExtra.KeyPreview = True
        Me.msknrImovelExtra.Location = New System.Drawing.Point(398, 0)
        Me.msknrImovelExtra.MaxLength = 10
        Me.msknrImovelExtra.Name = "msknrImovelExtra"
        Me.msknrImovelExtra.Size = New System.Drawing.Size(119, 20)
        Me.msknrImovelExtra.TabIndex = 20
        '
        'txtdsComplementoLogradouro
        '
        Me.txtdsComplementoLogradouro.Caption = "Complemento:"
        Me.txtdsComplementoLogradouro.ConsiderNullAsZero = False
        Me.txtdsComplementoLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsComplementoLogradouro.HelpContextID = 17
        Me.txtdsComplementoLogradouro.KeyPreview = True
        Me.txtdsComplementoLogradouro.Location = New System.Drawing.Point(16, 184)
        Me.txtdsComplementoLogradouro.MaxLength = 50
        Me.txtdsComplementoLogradouro.Name = "txtdsComplementoLogradouro"
        Me.txtdsComplementoLogradouro.Size = New System.Drawing.Size(637, 20)
        Me.txtdsComplementoLogradouro.TabIndex = 23
        '
        'trgContato
        '
        Me.trgContato.AutoRedraw = True
        Me.trgContato.Editable = True
        Me.trgContato.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgContato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgContato.HelpContextID = 18
        Me.trgContato.HorzScrollBar = SUControls.SUGridScrollBar.None
        Me.trgContato.InsertEmptyRowOnEnter = True
        Me.trgContato.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.[Integer]
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Tipo de Contato"
        SUGridColumn1.HelpButton = True
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 17
        SUGridColumn1.VListTranslate = True
        SUGridColumn1.VListType = SUControls.SUGridVListType.Code
        SUGridColumn1.Width = 16
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Número ou Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.Length = 60
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.ToolTipType = SUControls.SUGridToolTipType.Column
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 27
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Pessoa para Contato"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.Length = 100
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.ToolTipType = SUControls.SUGridToolTipType.Column
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 22
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Observações"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn4.Length = 100
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.ToolTipType = SUControls.SUGridToolTipType.Column
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 17
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.[Integer]
        SUGridColumn5.Header = "Link"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "1"
        SUGridVListItem1.Picture = CType(resources.GetObject("SuGridVListItem6.Picture"), System.Drawing.Image)
        SUGridVListItem1.Text = ""
        SUGridVListItem2.Data = "2"
        SUGridVListItem2.Picture = CType(resources.GetObject("SuGridVListItem7.Picture"), System.Drawing.Image)
        SUGridVListItem2.Text = ""
        SUGridVListItem3.Data = "3"
        SUGridVListItem3.Text = ""
        SUGridColumn5.VList.Add(SUGridVListItem1)
        SUGridColumn5.VList.Add(SUGridVListItem2)
        SUGridColumn5.VList.Add(SUGridVListItem3)
        SUGridColumn5.VListStyle = 16
        SUGridColumn5.VListTranslate = True
        SUGridColumn5.Width = 5
        SUGridColumn5.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn1)
        SUGridLayout2.Columns.Add(SUGridColumn2)
        SUGridLayout2.Columns.Add(SUGridColumn3)
        SUGridLayout2.Columns.Add(SUGridColumn4)
        SUGridLayout2.Columns.Add(SUGridColumn5)
        Me.trgContato.Layouts.Add(SUGridLayout2)
        Me.trgContato.LineInsertType = SUControls.SUGridLineInsertType.Automatic
        Me.trgContato.Location = New System.Drawing.Point(92, 208)
        Me.trgContato.Name = "trgContato"
        Me.trgContato.RemoveEmptyRowOnExit = True
        Me.trgContato.Size = New System.Drawing.Size(565, 70)
        Me.trgContato.TabIndex = 24
        '
        'panLogradouro
        '
        Me.panLogradouro.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.panLogradouro.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.panLogradouro.Controls.Add(Me.msknrImovel)
        Me.panLogradouro.Controls.Add(Me.ocxMask3_001)
        Me.panLogradouro.Controls.Add(Me.msknrSegmento)
        Me.panLogradouro.Controls.Add(Me.Label6_001)
        Me.panLogradouro.Controls.Add(Me.lblCep)
        Me.panLogradouro.Controls.Add(Me.lblnmBairro)
        Me.panLogradouro.Controls.Add(Me.lbldsSegmento)
        Me.panLogradouro.Controls.Add(Me.Label11_001)
        Me.panLogradouro.Controls.Add(Me.Label12_001)
        Me.panLogradouro.Controls.Add(Me.Label13_001)
        Me.panLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 96.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panLogradouro.ForeColor = System.Drawing.SystemColors.Control
        Me.panLogradouro.Location = New System.Drawing.Point(24, 107)
        Me.panLogradouro.Name = "panLogradouro"
        Me.panLogradouro.Size = New System.Drawing.Size(585, 72)
        Me.panLogradouro.TabIndex = 16
        '
        'msknrImovel
        '
        Me.msknrImovel.Caption = "Número:"
        Me.msknrImovel.ConsiderNullAsZero = False
        Me.msknrImovel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrImovel.HelpContextID = 12
        Me.msknrImovel.KeyPreview = True
        Me.msknrImovel.Location = New System.Drawing.Point(21, 48)
        Me.msknrImovel.MaxLength = 10
        Me.msknrImovel.Name = "msknrImovel"
        Me.msknrImovel.Size = New System.Drawing.Size(117, 20)
        Me.msknrImovel.TabIndex = 17
        '
        'ocxMask3_001
        '
        Me.ocxMask3_001.ConsiderNullAsZero = False
        Me.ocxMask3_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxMask3_001.KeyPreview = True
        Me.ocxMask3_001.Location = New System.Drawing.Point(96, 72)
        Me.ocxMask3_001.MaxLength = 32767
        Me.ocxMask3_001.Name = "ocxMask3_001"
        Me.ocxMask3_001.Size = New System.Drawing.Size(153, 20)
        Me.ocxMask3_001.TabIndex = 40
        '
        'msknrSegmento
        '
        Me.msknrSegmento.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrSegmento.Caption = "Segmento:"
        Me.msknrSegmento.ConsiderNullAsZero = False
        Me.msknrSegmento.DataType = SUControls.SUMaskDataType.Number
        Me.msknrSegmento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrSegmento.HelpButton = True
        Me.msknrSegmento.HelpContextID = 11
        Me.msknrSegmento.KeyPreview = True
        Me.msknrSegmento.Location = New System.Drawing.Point(8, 5)
        Me.msknrSegmento.Mask = "####"
        Me.msknrSegmento.Name = "msknrSegmento"
        Me.msknrSegmento.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.msknrSegmento.Size = New System.Drawing.Size(117, 20)
        Me.msknrSegmento.TabIndex = 16
        '
        'Label6_001
        '
        Me.Label6_001.AutoSize = True
        Me.Label6_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label6_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label6_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6_001.Location = New System.Drawing.Point(148, 9)
        Me.Label6_001.Name = "Label6_001"
        Me.Label6_001.Size = New System.Drawing.Size(58, 13)
        Me.Label6_001.TabIndex = 33
        Me.Label6_001.Text = "Descrição:"
        Me.Label6_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCep
        '
        Me.lblCep.BackColor = System.Drawing.Color.White
        Me.lblCep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCep.Location = New System.Drawing.Point(204, 52)
        Me.lblCep.Name = "lblCep"
        Me.lblCep.Size = New System.Drawing.Size(89, 13)
        Me.lblCep.TabIndex = 32
        '
        'lblnmBairro
        '
        Me.lblnmBairro.BackColor = System.Drawing.Color.White
        Me.lblnmBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmBairro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmBairro.Location = New System.Drawing.Point(204, 31)
        Me.lblnmBairro.Name = "lblnmBairro"
        Me.lblnmBairro.Size = New System.Drawing.Size(337, 13)
        Me.lblnmBairro.TabIndex = 31
        '
        'lbldsSegmento
        '
        Me.lbldsSegmento.BackColor = System.Drawing.Color.White
        Me.lbldsSegmento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsSegmento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsSegmento.Location = New System.Drawing.Point(204, 9)
        Me.lbldsSegmento.Name = "lbldsSegmento"
        Me.lbldsSegmento.Size = New System.Drawing.Size(341, 13)
        Me.lbldsSegmento.TabIndex = 30
        '
        'Label11_001
        '
        Me.Label11_001.AutoSize = True
        Me.Label11_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label11_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label11_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11_001.Location = New System.Drawing.Point(175, 52)
        Me.Label11_001.Name = "Label11_001"
        Me.Label11_001.Size = New System.Drawing.Size(31, 13)
        Me.Label11_001.TabIndex = 29
        Me.Label11_001.Text = "CEP:"
        Me.Label11_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12_001
        '
        Me.Label12_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label12_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label12_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12_001.Location = New System.Drawing.Point(-272, 50)
        Me.Label12_001.Name = "Label12_001"
        Me.Label12_001.Size = New System.Drawing.Size(100, 14)
        Me.Label12_001.TabIndex = 28
        Me.Label12_001.Text = "Número:"
        Me.Label12_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13_001
        '
        Me.Label13_001.AutoSize = True
        Me.Label13_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label13_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label13_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13_001.Location = New System.Drawing.Point(169, 29)
        Me.Label13_001.Name = "Label13_001"
        Me.Label13_001.Size = New System.Drawing.Size(37, 13)
        Me.Label13_001.TabIndex = 27
        Me.Label13_001.Text = "Bairro:"
        Me.Label13_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskcdMunicipio
        '
        Me.mskcdMunicipio.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdMunicipio.Caption = "Município:"
        Me.mskcdMunicipio.ConsiderNullAsZero = False
        Me.mskcdMunicipio.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdMunicipio.DescriptionLength = 30
        Me.mskcdMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMunicipio.HelpButton = True
        Me.mskcdMunicipio.HelpContextID = 9
        Me.mskcdMunicipio.KeyPreview = True
        Me.mskcdMunicipio.Location = New System.Drawing.Point(32, 59)
        Me.mskcdMunicipio.Mask = "######"
        Me.mskcdMunicipio.Name = "mskcdMunicipio"
        Me.mskcdMunicipio.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdMunicipio.Size = New System.Drawing.Size(468, 20)
        Me.mskcdMunicipio.TabIndex = 14
        '
        'mskcdLogradouro
        '
        Me.mskcdLogradouro.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdLogradouro.Caption = "Logradouro:"
        Me.mskcdLogradouro.ConsiderNullAsZero = False
        Me.mskcdLogradouro.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdLogradouro.DescriptionLength = 30
        Me.mskcdLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLogradouro.HelpButton = True
        Me.mskcdLogradouro.HelpContextID = 10
        Me.mskcdLogradouro.KeyPreview = True
        Me.mskcdLogradouro.Location = New System.Drawing.Point(24, 84)
        Me.mskcdLogradouro.Mask = "#######"
        Me.mskcdLogradouro.Name = "mskcdLogradouro"
        Me.mskcdLogradouro.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdLogradouro.Size = New System.Drawing.Size(482, 20)
        Me.mskcdLogradouro.TabIndex = 15
        '
        'mskcdPais
        '
        Me.mskcdPais.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdPais.Caption = "País:"
        Me.mskcdPais.ConsiderNullAsZero = False
        Me.mskcdPais.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdPais.DescriptionLength = 30
        Me.mskcdPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdPais.HelpButton = True
        Me.mskcdPais.HelpContextID = 7
        Me.mskcdPais.KeyPreview = True
        Me.mskcdPais.Location = New System.Drawing.Point(56, 12)
        Me.mskcdPais.Mask = "####"
        Me.mskcdPais.Name = "mskcdPais"
        Me.mskcdPais.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdPais.Size = New System.Drawing.Size(428, 20)
        Me.mskcdPais.TabIndex = 12
        '
        'mskcdUF
        '
        Me.mskcdUF.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdUF.Caption = "UF:"
        Me.mskcdUF.ConsiderNullAsZero = False
        Me.mskcdUF.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdUF.DescriptionLength = 30
        Me.mskcdUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUF.HelpButton = True
        Me.mskcdUF.HelpContextID = 8
        Me.mskcdUF.KeyPreview = True
        Me.mskcdUF.Location = New System.Drawing.Point(64, 35)
        Me.mskcdUF.Mask = "##"
        Me.mskcdUF.Name = "mskcdUF"
        Me.mskcdUF.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdUF.Size = New System.Drawing.Size(407, 20)
        Me.mskcdUF.TabIndex = 13
        '
        'picLimpa
        '
        Me.picLimpa.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.picLimpa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.picLimpa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picLimpa.HelpContextID = 38
        Me.picLimpa.Image = CType(resources.GetObject("picLimpa.Image"), System.Drawing.Image)
        Me.picLimpa.Location = New System.Drawing.Point(684, 8)
        Me.picLimpa.Name = "picLimpa"
        Me.picLimpa.Picture = CType(resources.GetObject("picLimpa.Picture"), System.Drawing.Image)
        Me.picLimpa.Size = New System.Drawing.Size(31, 27)
        Me.picLimpa.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.picLimpa.TabIndex = 41
        Me.picLimpa.TabStop = False
        Me.picLimpa.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.picLimpa, "Limpa dados da guia Endereço (ALT+I)")
        Me.picLimpa.UseVisualStyleBackColor = False
        '
        'tabPrincipal_TabPage2
        '
        Me.tabPrincipal_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.tabPrincipal_TabPage2.Controls.Add(Me.fraFornecedoresVinculados)
        Me.tabPrincipal_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrincipal_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.tabPrincipal_TabPage2.Name = "tabPrincipal_TabPage2"
        Me.tabPrincipal_TabPage2.Size = New System.Drawing.Size(733, 293)
        Me.tabPrincipal_TabPage2.TabIndex = 2
        Me.tabPrincipal_TabPage2.Text = "Fornecedores Vinculados"
        '
        'fraFornecedoresVinculados
        '
        Me.fraFornecedoresVinculados.BackColor = System.Drawing.SystemColors.Control
        Me.fraFornecedoresVinculados.Controls.Add(Me.trgFornecedorRepresentante)
        Me.fraFornecedoresVinculados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFornecedoresVinculados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFornecedoresVinculados.Location = New System.Drawing.Point(8, 10)
        Me.fraFornecedoresVinculados.Name = "fraFornecedoresVinculados"
        Me.fraFornecedoresVinculados.Size = New System.Drawing.Size(725, 278)
        Me.fraFornecedoresVinculados.TabIndex = 38
        Me.fraFornecedoresVinculados.TabStop = False
        Me.fraFornecedoresVinculados.Text = "Fornecedores vinculados a este Representante:"
        '
        'trgFornecedorRepresentante
        '
        Me.trgFornecedorRepresentante.AutoRedraw = True
        Me.trgFornecedorRepresentante.Editable = True
        Me.trgFornecedorRepresentante.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFornecedorRepresentante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFornecedorRepresentante.HelpContextID = 6
        Me.trgFornecedorRepresentante.InsertEmptyRowOnEnter = True
        Me.trgFornecedorRepresentante.KeyPreview = True
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.[Integer]
        SUGridColumn6.Editable = True
        SUGridColumn6.Header = "Código"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn6.HelpButton = True
        SUGridColumn6.LeaveIfEmpty = True
        SUGridColumn6.LeaveIfZero = True
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = "##############"
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn7.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn7.Header = "CPF/CNPJ/Doc. Estrangeiro"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn7.Length = 0
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn7.ToolTipType = SUControls.SUGridToolTipType.Column
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 25
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn8.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn8.Header = "Fornecedor"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn8.Length = 0
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn8.ToolTipType = SUControls.SUGridToolTipType.Column
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 39
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn9.Editable = True
        SUGridColumn9.Header = "Tipo "
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn9.Length = 10
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem4.Data = "Legal"
        SUGridVListItem4.Text = ""
        SUGridVListItem5.Data = "Comercial"
        SUGridVListItem5.Text = ""
        SUGridColumn9.VList.Add(SUGridVListItem4)
        SUGridColumn9.VList.Add(SUGridVListItem5)
        SUGridColumn9.VListStyle = 17
        SUGridColumn9.VListTranslate = True
        SUGridColumn9.VListType = SUControls.SUGridVListType.Code
        SUGridColumn9.Width = 12
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn10.Editable = True
        SUGridColumn10.Header = "Início"
        SUGridColumn10.Length = 0
        SUGridColumn10.Mask = "DD/MM/YYYY"
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 11
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.DataType = SUControls.SUGridColumnDataType.Date
        SUGridColumn11.Editable = True
        SUGridColumn11.Header = "Término"
        SUGridColumn11.Length = 0
        SUGridColumn11.Mask = "DD/MM/YYYY"
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.Width = 11
        SUGridColumn11.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        SUGridLayout1.Columns.Add(SUGridColumn8)
        SUGridLayout1.Columns.Add(SUGridColumn9)
        SUGridLayout1.Columns.Add(SUGridColumn10)
        SUGridLayout1.Columns.Add(SUGridColumn11)
        Me.trgFornecedorRepresentante.Layouts.Add(SUGridLayout1)
        Me.trgFornecedorRepresentante.LineInsertType = SUControls.SUGridLineInsertType.Automatic
        Me.trgFornecedorRepresentante.Location = New System.Drawing.Point(8, 20)
        Me.trgFornecedorRepresentante.Name = "trgFornecedorRepresentante"
        Me.trgFornecedorRepresentante.RemoveEmptyRowOnExit = True
        Me.trgFornecedorRepresentante.Size = New System.Drawing.Size(708, 250)
        Me.trgFornecedorRepresentante.TabIndex = 39
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(757, 39)
        Me.sbbButtonBar.TabIndex = 43
        '
        'mskcdRepresentante
        '
        Me.mskcdRepresentante.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdRepresentante.Caption = "Código:"
        Me.mskcdRepresentante.ConsiderNullAsZero = False
        Me.mskcdRepresentante.ConsiderNumberAsString = True
        Me.mskcdRepresentante.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdRepresentante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdRepresentante.HelpButton = True
        Me.mskcdRepresentante.HelpContextID = 1
        Me.mskcdRepresentante.KeyPreview = True
        Me.mskcdRepresentante.Location = New System.Drawing.Point(10, 44)
        Me.mskcdRepresentante.Mask = "##############"
        Me.mskcdRepresentante.Name = "mskcdRepresentante"
        Me.mskcdRepresentante.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdRepresentante.Size = New System.Drawing.Size(167, 20)
        Me.mskcdRepresentante.TabIndex = 0
        '
        'txtnmRepresentante
        '
        Me.txtnmRepresentante.Caption = "Representante:"
        Me.txtnmRepresentante.ConsiderNullAsZero = False
        Me.txtnmRepresentante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmRepresentante.HelpContextID = 2
        Me.txtnmRepresentante.KeyPreview = True
        Me.txtnmRepresentante.Location = New System.Drawing.Point(181, 45)
        Me.txtnmRepresentante.MaxLength = 150
        Me.txtnmRepresentante.MultiLine = True
        Me.txtnmRepresentante.Name = "txtnmRepresentante"
        Me.txtnmRepresentante.Size = New System.Drawing.Size(569, 35)
        Me.txtnmRepresentante.TabIndex = 1
        '
        'mskValidaCPFCNPJ
        '
        Me.mskValidaCPFCNPJ.ConsiderNullAsZero = False
        Me.mskValidaCPFCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskValidaCPFCNPJ.KeyPreview = True
        Me.mskValidaCPFCNPJ.Location = New System.Drawing.Point(343, 466)
        Me.mskValidaCPFCNPJ.MaxLength = 32767
        Me.mskValidaCPFCNPJ.Name = "mskValidaCPFCNPJ"
        Me.mskValidaCPFCNPJ.Size = New System.Drawing.Size(153, 20)
        Me.mskValidaCPFCNPJ.TabIndex = 42
        Me.mskValidaCPFCNPJ.Text = "ocxMask1"
        '
        'frmCadastroRepresentante
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(757, 418)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tabPrincipal)
        Me.Controls.Add(Me.mskcdRepresentante)
        Me.Controls.Add(Me.txtnmRepresentante)
        Me.Controls.Add(Me.mskValidaCPFCNPJ)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(199, 415)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCadastroRepresentante"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Representante Legal/Comercial"
        CType(Me.tabPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrincipal.ResumeLayout(False)
        Me.tabPrincipal_TabPage0.ResumeLayout(False)
        Me.FraDadosCadastrais.ResumeLayout(False)
        Me.FraDadosCadastrais.PerformLayout()
        CType(Me.mskdsCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCNPJ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrIdentidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCPF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrDocumentoEstrangeiro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrincipal_TabPage1.ResumeLayout(False)
        Me.FraEndereco.ResumeLayout(False)
        CType(Me.panLocalExtra, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panLocalExtra.ResumeLayout(False)
        CType(Me.mskcdCepExtra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsLogradouroExtra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsBairroExtra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrImovelExtra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsComplementoLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgContato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panLogradouro.ResumeLayout(False)
        Me.panLogradouro.PerformLayout()
        CType(Me.msknrImovel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ocxMask3_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrSegmento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdPais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrincipal_TabPage2.ResumeLayout(False)
        Me.fraFornecedoresVinculados.ResumeLayout(False)
        CType(Me.trgFornecedorRepresentante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdRepresentante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmRepresentante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskValidaCPFCNPJ, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public ocxMask3 As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
    Public Label6 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public Label11 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public Label12 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public Label13 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents tabPrincipal As SUControls.SUTab
    Public WithEvents tabPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents FraDadosCadastrais As SUControls.SUFrameNoBorder
    Public WithEvents mskdsCargo As SUControls.SUMask
    Public WithEvents cboinPessoaFisicaJuridica As SUControls.SUComboBox
    Public WithEvents mskNrCNPJ As SUControls.SUMask
    Public WithEvents msknrIdentidade As SUControls.SUMask
    Public WithEvents mskNrCPF As SUControls.SUMask
    Public WithEvents msknrDocumentoEstrangeiro As SUControls.SUMask
    Public WithEvents lblinPessoaFisicaJuricia As SUControls.SULabel
    Public WithEvents tabPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents FraEndereco As SUControls.SUFrameNoBorder
    Public WithEvents panLocalExtra As SUControls.SUPictureBox
    Public WithEvents mskcdCepExtra As SUControls.SUMask
    Public WithEvents mskdsLogradouroExtra As SUControls.SUMask
    Public WithEvents mskdsBairroExtra As SUControls.SUMask
    Public WithEvents msknrImovelExtra As SUControls.SUMask
    Public WithEvents txtdsComplementoLogradouro As SUControls.SUMask
    Public WithEvents trgContato As SUControls.SUGrid
    Public WithEvents panLogradouro As SUControls.SUPictureBox
    Public WithEvents msknrImovel As SUControls.SUMask
    Public WithEvents ocxMask3_001 As SUControls.SUMask
    Public WithEvents msknrSegmento As SUControls.SUMask
    Public WithEvents Label6_001 As SUControls.SULabel
    Public WithEvents lblCep As SUControls.SULabel
    Public WithEvents lblnmBairro As SUControls.SULabel
    Public WithEvents lbldsSegmento As SUControls.SULabel
    Public WithEvents Label11_001 As SUControls.SULabel
    Public WithEvents Label12_001 As SUControls.SULabel
    Public WithEvents Label13_001 As SUControls.SULabel
    Public WithEvents mskcdMunicipio As SUControls.SUMask
    Public WithEvents mskcdLogradouro As SUControls.SUMask
    Public WithEvents mskcdPais As SUControls.SUMask
    Public WithEvents mskcdUF As SUControls.SUMask
    Public WithEvents picLimpa As SUControls.SUFocusButton
    Public WithEvents tabPrincipal_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents fraFornecedoresVinculados As SUControls.SUFrame
    Public WithEvents trgFornecedorRepresentante As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdRepresentante As SUControls.SUMask
    Public WithEvents txtnmRepresentante As SUControls.SUMask
    Public WithEvents mskValidaCPFCNPJ As SUControls.SUMask

End Class

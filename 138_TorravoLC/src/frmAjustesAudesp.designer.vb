Partial Class frmAjustesAudesp
    Inherits SUControls.SUForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAjustesAudesp))
        Dim sgdLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim sgcColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sgcColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sgcColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sgcColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sgdLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim sgcColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sgcColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sgcColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sgcColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sgcColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sgcColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sgcColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sgdLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim sgcColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sgcColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sgcColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sgdLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim sgcColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim sgcColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sgcColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sgcColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sgcColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sgcColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.tabPrincipal = New SUControls.SUTab()
        Me.tabPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.tasAjuste = New SUControls.SUTabAssist()
        Me.fraNotaEmpenho = New SUControls.SUFrame()
        Me.fraContratadaEmpenho = New SUControls.SUFrame()
        Me.flbNotaEmpenhoCadastroRepresentante = New SUControls.SUFocuslessButton()
        Me.cboNotaEmpenhoRepresentanteAssinou = New SUControls.SUComboBox()
        Me.mskNotaEmpenhoCPFRepresentante = New SUControls.SUMask()
        Me.lblNotaEmpenhoRepresentanteAssinou = New SUControls.SULabel()
        Me.fraContratanteEmpenho = New SUControls.SUFrame()
        Me.fbnCadastroOrdenador = New SUControls.SUFocuslessButton()
        Me.cboNotaEmpenhoOrdenadorAssinou = New SUControls.SUComboBox()
        Me.mskNotaEmpenhoOrdenador = New SUControls.SUMask()
        Me.lblNotaEmpenhoOrdenadorAssinou = New SUControls.SULabel()
        Me.mskNotaEmpenhodtOrdemServico = New SUControls.SUMask()
        Me.fraTermoAditivo = New SUControls.SUFrame()
        Me.cboTermoAditivoExisteAutorizacao = New SUControls.SUComboBox()
        Me.cboTermoAditivoExigenciaReforcoGarantia = New SUControls.SUComboBox()
        Me.mskTermoAditivoDataAutorizacao = New SUControls.SUMask()
        Me.fraContratanteTermoAditivo = New SUControls.SUFrame()
        Me.fbnCadastroResponsavelTA = New SUControls.SUFocuslessButton()
        Me.cboTermoAditivoResponsavelAssinou = New SUControls.SUComboBox()
        Me.mskTermoAditivoResponsavel = New SUControls.SUMask()
        Me.Label3 = New SUControls.SULabel()
        Me.fraContratada = New SUControls.SUFrame()
        Me.flbTermoAditivoCadastroRepresentante = New SUControls.SUFocuslessButton()
        Me.cboTermoAditivoRepresentanteAssinou = New SUControls.SUComboBox()
        Me.mskTermoAditivoRepresentante = New SUControls.SUMask()
        Me.Label4 = New SUControls.SULabel()
        Me.lblTermoAditivoExisteAutorizacao = New SUControls.SULabel()
        Me.lblTermoAditivoExigenciaReforcoGarantia = New SUControls.SULabel()
        Me.mskCodigoAjuste = New SUControls.SUMask()
        Me.mskCodigoTermoAditivo = New SUControls.SUMask()
        Me.fbnCodigoAjuste = New SUControls.SUFocuslessButton()
        Me.fbnCodigoTermoAditivo = New SUControls.SUFocuslessButton()
        Me.fraContrato = New SUControls.SUFrame()
        Me.fraContratadoContrato = New SUControls.SUFrame()
        Me.flbContratoCadastroRepresentante = New SUControls.SUFocuslessButton()
        Me.cboContratoRepresentanteAssinou = New SUControls.SUComboBox()
        Me.mskContratoCPFRepresentante = New SUControls.SUMask()
        Me.Label1 = New SUControls.SULabel()
        Me.fraContratanteContrato = New SUControls.SUFrame()
        Me.btnCadGestor = New SUControls.SUFocuslessButton()
        Me.mskGestor = New SUControls.SUMask()
        Me.cboContratoResponsavelAssinou = New SUControls.SUComboBox()
        Me.flbContratoCadastroResponsavel = New SUControls.SUFocuslessButton()
        Me.Label2 = New SUControls.SULabel()
        Me.mskContratoResponsavel = New SUControls.SUMask()
        Me.mskContratodtOrdemServico = New SUControls.SUMask()
        Me.tabPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.tasPublicacoes = New SUControls.SUTabAssist()
        Me.trgPublicacoes = New SUControls.SUGrid()
        Me.tabPrincipal_TabPage2 = New System.Windows.Forms.TabPage()
        Me.tasPedidosEmpenho = New SUControls.SUTabAssist()
        Me.trgPedidosEmpenho = New SUControls.SUGrid()
        Me.tabPrincipal_TabPage3 = New System.Windows.Forms.TabPage()
        Me.tasExigenciaObras = New SUControls.SUTabAssist()
        Me.lblObraART_CREA = New SUControls.SULabel()
        Me.lblObraPadronizacaoTipo = New SUControls.SULabel()
        Me.lblObraArtigo6_IX = New SUControls.SULabel()
        Me.lblObraCondicoesFisicas = New SUControls.SULabel()
        Me.lblObraRodoviariaSaneamento = New SUControls.SULabel()
        Me.lblObraConstaAlvara = New SUControls.SULabel()
        Me.lblObraArtigo11_14 = New SUControls.SULabel()
        Me.lblObraConstaRelatorio = New SUControls.SULabel()
        Me.FrameLicenca = New SUControls.SUFrame()
        Me.cboObraLicencaAmbiental = New SUControls.SUComboBox()
        Me.trgLicencaAmbiental = New SUControls.SUGrid()
        Me.lblObraLicencaAmbiental = New SUControls.SULabel()
        Me.cboObraART_CREA = New SUControls.SUComboBox()
        Me.cboObraPadronizacaoTipo = New SUControls.SUComboBox()
        Me.cboObraArtigo6_IX = New SUControls.SUComboBox()
        Me.cboObraRodoviariaSaneamento = New SUControls.SUComboBox()
        Me.cboObraConstaAlvara = New SUControls.SUComboBox()
        Me.cboObraArtigo11_14 = New SUControls.SUComboBox()
        Me.cboObraConstaRelatorio = New SUControls.SUComboBox()
        Me.cboObraCondicoesFisicas = New SUControls.SUComboBox()
        Me.trgAjustes = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.asPainelProcesso = New Torravo.AS.asPainelProcesso()
        CType(Me.tabPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrincipal.SuspendLayout()
        Me.tabPrincipal_TabPage0.SuspendLayout()
        Me.fraNotaEmpenho.SuspendLayout()
        Me.fraContratadaEmpenho.SuspendLayout()
        CType(Me.mskNotaEmpenhoCPFRepresentante, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraContratanteEmpenho.SuspendLayout()
        CType(Me.mskNotaEmpenhoOrdenador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNotaEmpenhodtOrdemServico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTermoAditivo.SuspendLayout()
        CType(Me.mskTermoAditivoDataAutorizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraContratanteTermoAditivo.SuspendLayout()
        CType(Me.mskTermoAditivoResponsavel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraContratada.SuspendLayout()
        CType(Me.mskTermoAditivoRepresentante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigoAjuste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigoTermoAditivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraContrato.SuspendLayout()
        Me.fraContratadoContrato.SuspendLayout()
        CType(Me.mskContratoCPFRepresentante, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraContratanteContrato.SuspendLayout()
        CType(Me.mskGestor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskContratoResponsavel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskContratodtOrdemServico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrincipal_TabPage1.SuspendLayout()
        CType(Me.trgPublicacoes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrincipal_TabPage2.SuspendLayout()
        CType(Me.trgPedidosEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPrincipal_TabPage3.SuspendLayout()
        Me.FrameLicenca.SuspendLayout()
        CType(Me.trgLicencaAmbiental, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgAjustes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.asPainelProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabPrincipal
        '
        Me.tabPrincipal.Controls.Add(Me.tabPrincipal_TabPage0)
        Me.tabPrincipal.Controls.Add(Me.tabPrincipal_TabPage1)
        Me.tabPrincipal.Controls.Add(Me.tabPrincipal_TabPage2)
        Me.tabPrincipal.Controls.Add(Me.tabPrincipal_TabPage3)
        Me.tabPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrincipal.ItemSize = New System.Drawing.Size(62, 0)
        Me.tabPrincipal.Location = New System.Drawing.Point(8, 196)
        Me.tabPrincipal.Multiline = True
        Me.tabPrincipal.Name = "tabPrincipal"
        Me.tabPrincipal.SelectedIndex = 0
        Me.tabPrincipal.ShowToolTips = True
        Me.tabPrincipal.Size = New System.Drawing.Size(732, 347)
        Me.tabPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabPrincipal.Tab = 0
        Me.tabPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabPrincipal.TabIndex = 3
        Me.tabPrincipal.TabMaxWidth = 0!
        '
        'tabPrincipal_TabPage0
        '
        Me.tabPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tabPrincipal_TabPage0.Controls.Add(Me.tasAjuste)
        Me.tabPrincipal_TabPage0.Controls.Add(Me.fraNotaEmpenho)
        Me.tabPrincipal_TabPage0.Controls.Add(Me.fraTermoAditivo)
        Me.tabPrincipal_TabPage0.Controls.Add(Me.mskCodigoAjuste)
        Me.tabPrincipal_TabPage0.Controls.Add(Me.mskCodigoTermoAditivo)
        Me.tabPrincipal_TabPage0.Controls.Add(Me.fbnCodigoAjuste)
        Me.tabPrincipal_TabPage0.Controls.Add(Me.fbnCodigoTermoAditivo)
        Me.tabPrincipal_TabPage0.Controls.Add(Me.fraContrato)
        Me.tabPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrincipal_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.tabPrincipal_TabPage0.Name = "tabPrincipal_TabPage0"
        Me.tabPrincipal_TabPage0.Size = New System.Drawing.Size(724, 321)
        Me.tabPrincipal_TabPage0.TabIndex = 0
        Me.tabPrincipal_TabPage0.Text = "Ajuste"
        '
        'tasAjuste
        '
        Me.tasAjuste.BackColor = System.Drawing.SystemColors.ControlDark
        Me.tasAjuste.Location = New System.Drawing.Point(643, 303)
        Me.tasAjuste.Name = "tasAjuste"
        Me.tasAjuste.Size = New System.Drawing.Size(74, 13)
        Me.tasAjuste.TabIndex = 68
        Me.tasAjuste.TabObject = "tabPrincipal"
        Me.tasAjuste.TabPage = CType(0, Short)
        '
        'fraNotaEmpenho
        '
        Me.fraNotaEmpenho.BackColor = System.Drawing.SystemColors.Control
        Me.fraNotaEmpenho.Controls.Add(Me.fraContratadaEmpenho)
        Me.fraNotaEmpenho.Controls.Add(Me.fraContratanteEmpenho)
        Me.fraNotaEmpenho.Controls.Add(Me.mskNotaEmpenhodtOrdemServico)
        Me.fraNotaEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNotaEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNotaEmpenho.Location = New System.Drawing.Point(4, 330)
        Me.fraNotaEmpenho.Name = "fraNotaEmpenho"
        Me.fraNotaEmpenho.Size = New System.Drawing.Size(718, 312)
        Me.fraNotaEmpenho.TabIndex = 47
        Me.fraNotaEmpenho.TabStop = False
        Me.fraNotaEmpenho.Visible = False
        '
        'fraContratadaEmpenho
        '
        Me.fraContratadaEmpenho.BackColor = System.Drawing.SystemColors.Control
        Me.fraContratadaEmpenho.Controls.Add(Me.flbNotaEmpenhoCadastroRepresentante)
        Me.fraContratadaEmpenho.Controls.Add(Me.cboNotaEmpenhoRepresentanteAssinou)
        Me.fraContratadaEmpenho.Controls.Add(Me.mskNotaEmpenhoCPFRepresentante)
        Me.fraContratadaEmpenho.Controls.Add(Me.lblNotaEmpenhoRepresentanteAssinou)
        Me.fraContratadaEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraContratadaEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraContratadaEmpenho.Location = New System.Drawing.Point(16, 148)
        Me.fraContratadaEmpenho.Name = "fraContratadaEmpenho"
        Me.fraContratadaEmpenho.Size = New System.Drawing.Size(689, 89)
        Me.fraContratadaEmpenho.TabIndex = 24
        Me.fraContratadaEmpenho.TabStop = False
        Me.fraContratadaEmpenho.Text = "Responsável pelo ajuste - Parte contratado"
        '
        'flbNotaEmpenhoCadastroRepresentante
        '
        Me.flbNotaEmpenhoCadastroRepresentante.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.flbNotaEmpenhoCadastroRepresentante.FlatAppearance.BorderSize = 0
        Me.flbNotaEmpenhoCadastroRepresentante.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.flbNotaEmpenhoCadastroRepresentante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.flbNotaEmpenhoCadastroRepresentante.Image = CType(resources.GetObject("flbNotaEmpenhoCadastroRepresentante.Image"), System.Drawing.Image)
        Me.flbNotaEmpenhoCadastroRepresentante.Location = New System.Drawing.Point(278, 25)
        Me.flbNotaEmpenhoCadastroRepresentante.Name = "flbNotaEmpenhoCadastroRepresentante"
        Me.flbNotaEmpenhoCadastroRepresentante.Picture = CType(resources.GetObject("flbNotaEmpenhoCadastroRepresentante.Picture"), System.Drawing.Image)
        Me.flbNotaEmpenhoCadastroRepresentante.Size = New System.Drawing.Size(21, 17)
        Me.flbNotaEmpenhoCadastroRepresentante.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.flbNotaEmpenhoCadastroRepresentante.TabIndex = 1
        Me.flbNotaEmpenhoCadastroRepresentante.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.flbNotaEmpenhoCadastroRepresentante, "Cadastro de Representante")
        Me.flbNotaEmpenhoCadastroRepresentante.UseVisualStyleBackColor = False
        '
        'cboNotaEmpenhoRepresentanteAssinou
        '
        Me.cboNotaEmpenhoRepresentanteAssinou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNotaEmpenhoRepresentanteAssinou.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNotaEmpenhoRepresentanteAssinou.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboNotaEmpenhoRepresentanteAssinou.Location = New System.Drawing.Point(168, 56)
        Me.cboNotaEmpenhoRepresentanteAssinou.Name = "cboNotaEmpenhoRepresentanteAssinou"
        Me.cboNotaEmpenhoRepresentanteAssinou.Size = New System.Drawing.Size(49, 21)
        Me.cboNotaEmpenhoRepresentanteAssinou.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboNotaEmpenhoRepresentanteAssinou.TabIndex = 3
        '
        'mskNotaEmpenhoCPFRepresentante
        '
        Me.mskNotaEmpenhoCPFRepresentante.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNotaEmpenhoCPFRepresentante.Caption = "CPF do Representante:"
        Me.mskNotaEmpenhoCPFRepresentante.ConsiderNullAsZero = False
        Me.mskNotaEmpenhoCPFRepresentante.DescriptionLength = 25
        Me.mskNotaEmpenhoCPFRepresentante.DescriptionSpace = 250
        Me.mskNotaEmpenhoCPFRepresentante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNotaEmpenhoCPFRepresentante.HelpButton = True
        Me.mskNotaEmpenhoCPFRepresentante.KeyPreview = True
        Me.mskNotaEmpenhoCPFRepresentante.Location = New System.Drawing.Point(48, 24)
        Me.mskNotaEmpenhoCPFRepresentante.MaxLength = 14
        Me.mskNotaEmpenhoCPFRepresentante.Name = "mskNotaEmpenhoCPFRepresentante"
        Me.mskNotaEmpenhoCPFRepresentante.Size = New System.Drawing.Size(529, 20)
        Me.mskNotaEmpenhoCPFRepresentante.TabIndex = 0
        '
        'lblNotaEmpenhoRepresentanteAssinou
        '
        Me.lblNotaEmpenhoRepresentanteAssinou.AutoSize = True
        Me.lblNotaEmpenhoRepresentanteAssinou.BackColor = System.Drawing.SystemColors.Control
        Me.lblNotaEmpenhoRepresentanteAssinou.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotaEmpenhoRepresentanteAssinou.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNotaEmpenhoRepresentanteAssinou.Location = New System.Drawing.Point(56, 55)
        Me.lblNotaEmpenhoRepresentanteAssinou.Name = "lblNotaEmpenhoRepresentanteAssinou"
        Me.lblNotaEmpenhoRepresentanteAssinou.Size = New System.Drawing.Size(110, 13)
        Me.lblNotaEmpenhoRepresentanteAssinou.TabIndex = 2
        Me.lblNotaEmpenhoRepresentanteAssinou.Text = "Assinou o Empenho? "
        Me.lblNotaEmpenhoRepresentanteAssinou.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraContratanteEmpenho
        '
        Me.fraContratanteEmpenho.BackColor = System.Drawing.SystemColors.Control
        Me.fraContratanteEmpenho.Controls.Add(Me.fbnCadastroOrdenador)
        Me.fraContratanteEmpenho.Controls.Add(Me.cboNotaEmpenhoOrdenadorAssinou)
        Me.fraContratanteEmpenho.Controls.Add(Me.mskNotaEmpenhoOrdenador)
        Me.fraContratanteEmpenho.Controls.Add(Me.lblNotaEmpenhoOrdenadorAssinou)
        Me.fraContratanteEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraContratanteEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraContratanteEmpenho.Location = New System.Drawing.Point(16, 52)
        Me.fraContratanteEmpenho.Name = "fraContratanteEmpenho"
        Me.fraContratanteEmpenho.Size = New System.Drawing.Size(689, 89)
        Me.fraContratanteEmpenho.TabIndex = 21
        Me.fraContratanteEmpenho.TabStop = False
        Me.fraContratanteEmpenho.Text = "Responsável pelo ajuste - Parte contratante"
        '
        'fbnCadastroOrdenador
        '
        Me.fbnCadastroOrdenador.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnCadastroOrdenador.FlatAppearance.BorderSize = 0
        Me.fbnCadastroOrdenador.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnCadastroOrdenador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnCadastroOrdenador.Image = CType(resources.GetObject("fbnCadastroOrdenador.Image"), System.Drawing.Image)
        Me.fbnCadastroOrdenador.Location = New System.Drawing.Point(234, 25)
        Me.fbnCadastroOrdenador.Name = "fbnCadastroOrdenador"
        Me.fbnCadastroOrdenador.Picture = CType(resources.GetObject("fbnCadastroOrdenador.Picture"), System.Drawing.Image)
        Me.fbnCadastroOrdenador.Size = New System.Drawing.Size(21, 17)
        Me.fbnCadastroOrdenador.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnCadastroOrdenador.TabIndex = 1
        Me.fbnCadastroOrdenador.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.fbnCadastroOrdenador, "Cadastro Ordenador de Despesa")
        Me.fbnCadastroOrdenador.UseVisualStyleBackColor = False
        '
        'cboNotaEmpenhoOrdenadorAssinou
        '
        Me.cboNotaEmpenhoOrdenadorAssinou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNotaEmpenhoOrdenadorAssinou.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNotaEmpenhoOrdenadorAssinou.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboNotaEmpenhoOrdenadorAssinou.Location = New System.Drawing.Point(168, 57)
        Me.cboNotaEmpenhoOrdenadorAssinou.Name = "cboNotaEmpenhoOrdenadorAssinou"
        Me.cboNotaEmpenhoOrdenadorAssinou.Size = New System.Drawing.Size(49, 21)
        Me.cboNotaEmpenhoOrdenadorAssinou.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboNotaEmpenhoOrdenadorAssinou.TabIndex = 3
        '
        'mskNotaEmpenhoOrdenador
        '
        Me.mskNotaEmpenhoOrdenador.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNotaEmpenhoOrdenador.Caption = "Ordenador:"
        Me.mskNotaEmpenhoOrdenador.ConsiderNullAsZero = False
        Me.mskNotaEmpenhoOrdenador.DataType = SUControls.SUMaskDataType.sdtLong
        Me.mskNotaEmpenhoOrdenador.DescriptionLength = 38
        Me.mskNotaEmpenhoOrdenador.DescriptionSpace = 250
        Me.mskNotaEmpenhoOrdenador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNotaEmpenhoOrdenador.HelpButton = True
        Me.mskNotaEmpenhoOrdenador.KeyPreview = True
        Me.mskNotaEmpenhoOrdenador.Location = New System.Drawing.Point(104, 24)
        Me.mskNotaEmpenhoOrdenador.Mask = "#####"
        Me.mskNotaEmpenhoOrdenador.Name = "mskNotaEmpenhoOrdenador"
        Me.mskNotaEmpenhoOrdenador.Size = New System.Drawing.Size(573, 20)
        Me.mskNotaEmpenhoOrdenador.TabIndex = 0
        '
        'lblNotaEmpenhoOrdenadorAssinou
        '
        Me.lblNotaEmpenhoOrdenadorAssinou.AutoSize = True
        Me.lblNotaEmpenhoOrdenadorAssinou.BackColor = System.Drawing.SystemColors.Control
        Me.lblNotaEmpenhoOrdenadorAssinou.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotaEmpenhoOrdenadorAssinou.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNotaEmpenhoOrdenadorAssinou.Location = New System.Drawing.Point(56, 60)
        Me.lblNotaEmpenhoOrdenadorAssinou.Name = "lblNotaEmpenhoOrdenadorAssinou"
        Me.lblNotaEmpenhoOrdenadorAssinou.Size = New System.Drawing.Size(110, 13)
        Me.lblNotaEmpenhoOrdenadorAssinou.TabIndex = 2
        Me.lblNotaEmpenhoOrdenadorAssinou.Text = "Assinou o Empenho? "
        Me.lblNotaEmpenhoOrdenadorAssinou.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskNotaEmpenhodtOrdemServico
        '
        Me.mskNotaEmpenhodtOrdemServico.Caption = "Data da Ordem de Serviço:"
        Me.mskNotaEmpenhodtOrdemServico.ConsiderNullAsZero = False
        Me.mskNotaEmpenhodtOrdemServico.DataType = SUControls.SUMaskDataType.sdtDate
        Me.mskNotaEmpenhodtOrdemServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNotaEmpenhodtOrdemServico.HelpContextID = 11
        Me.mskNotaEmpenhodtOrdemServico.KeyPreview = True
        Me.mskNotaEmpenhodtOrdemServico.Location = New System.Drawing.Point(16, 244)
        Me.mskNotaEmpenhodtOrdemServico.Mask = "DD/MM/YYYY"
        Me.mskNotaEmpenhodtOrdemServico.Name = "mskNotaEmpenhodtOrdemServico"
        Me.mskNotaEmpenhodtOrdemServico.Scrollbars = SUControls.SUMaskScrollbars.smsHorizontal
        Me.mskNotaEmpenhodtOrdemServico.Size = New System.Drawing.Size(213, 20)
        Me.mskNotaEmpenhodtOrdemServico.TabIndex = 26
        '
        'fraTermoAditivo
        '
        Me.fraTermoAditivo.BackColor = System.Drawing.SystemColors.Control
        Me.fraTermoAditivo.Controls.Add(Me.cboTermoAditivoExisteAutorizacao)
        Me.fraTermoAditivo.Controls.Add(Me.cboTermoAditivoExigenciaReforcoGarantia)
        Me.fraTermoAditivo.Controls.Add(Me.mskTermoAditivoDataAutorizacao)
        Me.fraTermoAditivo.Controls.Add(Me.fraContratanteTermoAditivo)
        Me.fraTermoAditivo.Controls.Add(Me.fraContratada)
        Me.fraTermoAditivo.Controls.Add(Me.lblTermoAditivoExisteAutorizacao)
        Me.fraTermoAditivo.Controls.Add(Me.lblTermoAditivoExigenciaReforcoGarantia)
        Me.fraTermoAditivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTermoAditivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTermoAditivo.Location = New System.Drawing.Point(728, 3)
        Me.fraTermoAditivo.Name = "fraTermoAditivo"
        Me.fraTermoAditivo.Size = New System.Drawing.Size(718, 312)
        Me.fraTermoAditivo.TabIndex = 46
        Me.fraTermoAditivo.TabStop = False
        Me.fraTermoAditivo.Visible = False
        '
        'cboTermoAditivoExisteAutorizacao
        '
        Me.cboTermoAditivoExisteAutorizacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTermoAditivoExisteAutorizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTermoAditivoExisteAutorizacao.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboTermoAditivoExisteAutorizacao.Location = New System.Drawing.Point(267, 74)
        Me.cboTermoAditivoExisteAutorizacao.Name = "cboTermoAditivoExisteAutorizacao"
        Me.cboTermoAditivoExisteAutorizacao.Size = New System.Drawing.Size(49, 21)
        Me.cboTermoAditivoExisteAutorizacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTermoAditivoExisteAutorizacao.TabIndex = 3
        '
        'cboTermoAditivoExigenciaReforcoGarantia
        '
        Me.cboTermoAditivoExigenciaReforcoGarantia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTermoAditivoExigenciaReforcoGarantia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTermoAditivoExigenciaReforcoGarantia.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboTermoAditivoExigenciaReforcoGarantia.Location = New System.Drawing.Point(267, 48)
        Me.cboTermoAditivoExigenciaReforcoGarantia.Name = "cboTermoAditivoExigenciaReforcoGarantia"
        Me.cboTermoAditivoExigenciaReforcoGarantia.Size = New System.Drawing.Size(49, 21)
        Me.cboTermoAditivoExigenciaReforcoGarantia.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTermoAditivoExigenciaReforcoGarantia.TabIndex = 1
        '
        'mskTermoAditivoDataAutorizacao
        '
        Me.mskTermoAditivoDataAutorizacao.Caption = "Data da Autorização:"
        Me.mskTermoAditivoDataAutorizacao.ConsiderNullAsZero = False
        Me.mskTermoAditivoDataAutorizacao.DataType = SUControls.SUMaskDataType.sdtDate
        Me.mskTermoAditivoDataAutorizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTermoAditivoDataAutorizacao.KeyPreview = True
        Me.mskTermoAditivoDataAutorizacao.Location = New System.Drawing.Point(511, 74)
        Me.mskTermoAditivoDataAutorizacao.Mask = "DD/MM/YYYY"
        Me.mskTermoAditivoDataAutorizacao.Name = "mskTermoAditivoDataAutorizacao"
        Me.mskTermoAditivoDataAutorizacao.Size = New System.Drawing.Size(194, 20)
        Me.mskTermoAditivoDataAutorizacao.TabIndex = 4
        '
        'fraContratanteTermoAditivo
        '
        Me.fraContratanteTermoAditivo.BackColor = System.Drawing.SystemColors.Control
        Me.fraContratanteTermoAditivo.Controls.Add(Me.fbnCadastroResponsavelTA)
        Me.fraContratanteTermoAditivo.Controls.Add(Me.cboTermoAditivoResponsavelAssinou)
        Me.fraContratanteTermoAditivo.Controls.Add(Me.mskTermoAditivoResponsavel)
        Me.fraContratanteTermoAditivo.Controls.Add(Me.Label3)
        Me.fraContratanteTermoAditivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraContratanteTermoAditivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraContratanteTermoAditivo.Location = New System.Drawing.Point(16, 116)
        Me.fraContratanteTermoAditivo.Name = "fraContratanteTermoAditivo"
        Me.fraContratanteTermoAditivo.Size = New System.Drawing.Size(689, 73)
        Me.fraContratanteTermoAditivo.TabIndex = 5
        Me.fraContratanteTermoAditivo.TabStop = False
        Me.fraContratanteTermoAditivo.Text = "Responsável pelo ajuste - Parte contratante"
        '
        'fbnCadastroResponsavelTA
        '
        Me.fbnCadastroResponsavelTA.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnCadastroResponsavelTA.FlatAppearance.BorderSize = 0
        Me.fbnCadastroResponsavelTA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnCadastroResponsavelTA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnCadastroResponsavelTA.Image = CType(resources.GetObject("fbnCadastroResponsavelTA.Image"), System.Drawing.Image)
        Me.fbnCadastroResponsavelTA.Location = New System.Drawing.Point(230, 17)
        Me.fbnCadastroResponsavelTA.Name = "fbnCadastroResponsavelTA"
        Me.fbnCadastroResponsavelTA.Picture = CType(resources.GetObject("fbnCadastroResponsavelTA.Picture"), System.Drawing.Image)
        Me.fbnCadastroResponsavelTA.Size = New System.Drawing.Size(21, 17)
        Me.fbnCadastroResponsavelTA.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnCadastroResponsavelTA.TabIndex = 1
        Me.fbnCadastroResponsavelTA.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.fbnCadastroResponsavelTA, "Cadastro Responsável")
        Me.fbnCadastroResponsavelTA.UseVisualStyleBackColor = False
        '
        'cboTermoAditivoResponsavelAssinou
        '
        Me.cboTermoAditivoResponsavelAssinou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTermoAditivoResponsavelAssinou.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTermoAditivoResponsavelAssinou.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboTermoAditivoResponsavelAssinou.Location = New System.Drawing.Point(167, 41)
        Me.cboTermoAditivoResponsavelAssinou.Name = "cboTermoAditivoResponsavelAssinou"
        Me.cboTermoAditivoResponsavelAssinou.Size = New System.Drawing.Size(49, 21)
        Me.cboTermoAditivoResponsavelAssinou.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTermoAditivoResponsavelAssinou.TabIndex = 3
        '
        'mskTermoAditivoResponsavel
        '
        Me.mskTermoAditivoResponsavel.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskTermoAditivoResponsavel.Caption = "Responsável pelo Termo Aditivo:"
        Me.mskTermoAditivoResponsavel.ConsiderNullAsZero = False
        Me.mskTermoAditivoResponsavel.DataType = SUControls.SUMaskDataType.sdtLong
        Me.mskTermoAditivoResponsavel.DescriptionLength = 38
        Me.mskTermoAditivoResponsavel.DescriptionSpace = 250
        Me.mskTermoAditivoResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTermoAditivoResponsavel.HelpButton = True
        Me.mskTermoAditivoResponsavel.KeyPreview = True
        Me.mskTermoAditivoResponsavel.Location = New System.Drawing.Point(3, 16)
        Me.mskTermoAditivoResponsavel.Mask = "#####"
        Me.mskTermoAditivoResponsavel.Name = "mskTermoAditivoResponsavel"
        Me.mskTermoAditivoResponsavel.Size = New System.Drawing.Size(669, 20)
        Me.mskTermoAditivoResponsavel.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(35, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(130, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Assinou o Termo Aditivo? "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraContratada
        '
        Me.fraContratada.BackColor = System.Drawing.SystemColors.Control
        Me.fraContratada.Controls.Add(Me.flbTermoAditivoCadastroRepresentante)
        Me.fraContratada.Controls.Add(Me.cboTermoAditivoRepresentanteAssinou)
        Me.fraContratada.Controls.Add(Me.mskTermoAditivoRepresentante)
        Me.fraContratada.Controls.Add(Me.Label4)
        Me.fraContratada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraContratada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraContratada.Location = New System.Drawing.Point(16, 196)
        Me.fraContratada.Name = "fraContratada"
        Me.fraContratada.Size = New System.Drawing.Size(689, 73)
        Me.fraContratada.TabIndex = 6
        Me.fraContratada.TabStop = False
        Me.fraContratada.Text = "Responsável pelo ajuste - Parte contratado"
        '
        'flbTermoAditivoCadastroRepresentante
        '
        Me.flbTermoAditivoCadastroRepresentante.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.flbTermoAditivoCadastroRepresentante.FlatAppearance.BorderSize = 0
        Me.flbTermoAditivoCadastroRepresentante.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.flbTermoAditivoCadastroRepresentante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.flbTermoAditivoCadastroRepresentante.Image = CType(resources.GetObject("flbTermoAditivoCadastroRepresentante.Image"), System.Drawing.Image)
        Me.flbTermoAditivoCadastroRepresentante.Location = New System.Drawing.Point(253, 17)
        Me.flbTermoAditivoCadastroRepresentante.Name = "flbTermoAditivoCadastroRepresentante"
        Me.flbTermoAditivoCadastroRepresentante.Picture = CType(resources.GetObject("flbTermoAditivoCadastroRepresentante.Picture"), System.Drawing.Image)
        Me.flbTermoAditivoCadastroRepresentante.Size = New System.Drawing.Size(21, 17)
        Me.flbTermoAditivoCadastroRepresentante.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.flbTermoAditivoCadastroRepresentante.TabIndex = 1
        Me.flbTermoAditivoCadastroRepresentante.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.flbTermoAditivoCadastroRepresentante, "Cadastro de Representante")
        Me.flbTermoAditivoCadastroRepresentante.UseVisualStyleBackColor = False
        '
        'cboTermoAditivoRepresentanteAssinou
        '
        Me.cboTermoAditivoRepresentanteAssinou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTermoAditivoRepresentanteAssinou.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTermoAditivoRepresentanteAssinou.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboTermoAditivoRepresentanteAssinou.Location = New System.Drawing.Point(144, 40)
        Me.cboTermoAditivoRepresentanteAssinou.Name = "cboTermoAditivoRepresentanteAssinou"
        Me.cboTermoAditivoRepresentanteAssinou.Size = New System.Drawing.Size(49, 21)
        Me.cboTermoAditivoRepresentanteAssinou.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTermoAditivoRepresentanteAssinou.TabIndex = 3
        '
        'mskTermoAditivoRepresentante
        '
        Me.mskTermoAditivoRepresentante.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskTermoAditivoRepresentante.Caption = "CPF do Representante:"
        Me.mskTermoAditivoRepresentante.ConsiderNullAsZero = False
        Me.mskTermoAditivoRepresentante.DescriptionLength = 25
        Me.mskTermoAditivoRepresentante.DescriptionSpace = 250
        Me.mskTermoAditivoRepresentante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTermoAditivoRepresentante.HelpButton = True
        Me.mskTermoAditivoRepresentante.KeyPreview = True
        Me.mskTermoAditivoRepresentante.Location = New System.Drawing.Point(24, 16)
        Me.mskTermoAditivoRepresentante.MaxLength = 14
        Me.mskTermoAditivoRepresentante.Name = "mskTermoAditivoRepresentante"
        Me.mskTermoAditivoRepresentante.Size = New System.Drawing.Size(529, 20)
        Me.mskTermoAditivoRepresentante.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(12, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(130, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Assinou o Termo Aditivo? "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTermoAditivoExisteAutorizacao
        '
        Me.lblTermoAditivoExisteAutorizacao.AutoSize = True
        Me.lblTermoAditivoExisteAutorizacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblTermoAditivoExisteAutorizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTermoAditivoExisteAutorizacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTermoAditivoExisteAutorizacao.Location = New System.Drawing.Point(16, 78)
        Me.lblTermoAditivoExisteAutorizacao.Name = "lblTermoAditivoExisteAutorizacao"
        Me.lblTermoAditivoExisteAutorizacao.Size = New System.Drawing.Size(252, 13)
        Me.lblTermoAditivoExisteAutorizacao.TabIndex = 2
        Me.lblTermoAditivoExisteAutorizacao.Text = "Existe autorização para assinatura do termo aditivo?"
        Me.lblTermoAditivoExisteAutorizacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTermoAditivoExigenciaReforcoGarantia
        '
        Me.lblTermoAditivoExigenciaReforcoGarantia.AutoSize = True
        Me.lblTermoAditivoExigenciaReforcoGarantia.BackColor = System.Drawing.SystemColors.Control
        Me.lblTermoAditivoExigenciaReforcoGarantia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTermoAditivoExigenciaReforcoGarantia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTermoAditivoExigenciaReforcoGarantia.Location = New System.Drawing.Point(16, 52)
        Me.lblTermoAditivoExigenciaReforcoGarantia.Name = "lblTermoAditivoExigenciaReforcoGarantia"
        Me.lblTermoAditivoExigenciaReforcoGarantia.Size = New System.Drawing.Size(251, 13)
        Me.lblTermoAditivoExigenciaReforcoGarantia.TabIndex = 0
        Me.lblTermoAditivoExigenciaReforcoGarantia.Text = "Reforço da garantia - Possui exigência de garantia?"
        Me.lblTermoAditivoExigenciaReforcoGarantia.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskCodigoAjuste
        '
        Me.mskCodigoAjuste.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCodigoAjuste.BackColor = System.Drawing.SystemColors.Control
        Me.mskCodigoAjuste.Caption = "Código do Ajuste:"
        Me.mskCodigoAjuste.ConsiderNullAsZero = False
        Me.mskCodigoAjuste.DataType = SUControls.SUMaskDataType.sdtLong
        Me.mskCodigoAjuste.Enabled = False
        Me.mskCodigoAjuste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoAjuste.HelpContextID = 23
        Me.mskCodigoAjuste.KeyPreview = True
        Me.mskCodigoAjuste.Location = New System.Drawing.Point(28, 14)
        Me.mskCodigoAjuste.Locked6 = True
        Me.mskCodigoAjuste.Mask = "#############"
        Me.mskCodigoAjuste.Name = "mskCodigoAjuste"
        Me.mskCodigoAjuste.Size = New System.Drawing.Size(205, 20)
        Me.mskCodigoAjuste.TabIndex = 4
        '
        'mskCodigoTermoAditivo
        '
        Me.mskCodigoTermoAditivo.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCodigoTermoAditivo.BackColor = System.Drawing.SystemColors.Control
        Me.mskCodigoTermoAditivo.Caption = "Código do Termo Aditivo:"
        Me.mskCodigoTermoAditivo.ConsiderNullAsZero = False
        Me.mskCodigoTermoAditivo.DataType = SUControls.SUMaskDataType.sdtLong
        Me.mskCodigoTermoAditivo.Enabled = False
        Me.mskCodigoTermoAditivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoTermoAditivo.HelpContextID = 23
        Me.mskCodigoTermoAditivo.KeyPreview = True
        Me.mskCodigoTermoAditivo.Location = New System.Drawing.Point(455, 14)
        Me.mskCodigoTermoAditivo.Locked6 = True
        Me.mskCodigoTermoAditivo.Mask = "#############"
        Me.mskCodigoTermoAditivo.Name = "mskCodigoTermoAditivo"
        Me.mskCodigoTermoAditivo.Size = New System.Drawing.Size(241, 20)
        Me.mskCodigoTermoAditivo.TabIndex = 5
        '
        'fbnCodigoAjuste
        '
        Me.fbnCodigoAjuste.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnCodigoAjuste.FlatAppearance.BorderSize = 0
        Me.fbnCodigoAjuste.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnCodigoAjuste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnCodigoAjuste.Image = CType(resources.GetObject("fbnCodigoAjuste.Image"), System.Drawing.Image)
        Me.fbnCodigoAjuste.Location = New System.Drawing.Point(234, 15)
        Me.fbnCodigoAjuste.Name = "fbnCodigoAjuste"
        Me.fbnCodigoAjuste.Picture = CType(resources.GetObject("fbnCodigoAjuste.Picture"), System.Drawing.Image)
        Me.fbnCodigoAjuste.Size = New System.Drawing.Size(21, 17)
        Me.fbnCodigoAjuste.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnCodigoAjuste.TabIndex = 44
        Me.fbnCodigoAjuste.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.fbnCodigoAjuste, "Liberar edição do Código do Ajuste")
        Me.fbnCodigoAjuste.UseVisualStyleBackColor = False
        '
        'fbnCodigoTermoAditivo
        '
        Me.fbnCodigoTermoAditivo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.fbnCodigoTermoAditivo.FlatAppearance.BorderSize = 0
        Me.fbnCodigoTermoAditivo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fbnCodigoTermoAditivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fbnCodigoTermoAditivo.Image = CType(resources.GetObject("fbnCodigoTermoAditivo.Image"), System.Drawing.Image)
        Me.fbnCodigoTermoAditivo.Location = New System.Drawing.Point(696, 15)
        Me.fbnCodigoTermoAditivo.Name = "fbnCodigoTermoAditivo"
        Me.fbnCodigoTermoAditivo.Picture = CType(resources.GetObject("fbnCodigoTermoAditivo.Picture"), System.Drawing.Image)
        Me.fbnCodigoTermoAditivo.Size = New System.Drawing.Size(21, 17)
        Me.fbnCodigoTermoAditivo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.fbnCodigoTermoAditivo.TabIndex = 45
        Me.fbnCodigoTermoAditivo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.fbnCodigoTermoAditivo, "Liberar edição do Código do Termo Aditivo")
        Me.fbnCodigoTermoAditivo.UseVisualStyleBackColor = False
        '
        'fraContrato
        '
        Me.fraContrato.BackColor = System.Drawing.SystemColors.Control
        Me.fraContrato.Controls.Add(Me.fraContratadoContrato)
        Me.fraContrato.Controls.Add(Me.fraContratanteContrato)
        Me.fraContrato.Controls.Add(Me.mskContratodtOrdemServico)
        Me.fraContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraContrato.Location = New System.Drawing.Point(4, 3)
        Me.fraContrato.Name = "fraContrato"
        Me.fraContrato.Size = New System.Drawing.Size(718, 312)
        Me.fraContrato.TabIndex = 11
        Me.fraContrato.TabStop = False
        '
        'fraContratadoContrato
        '
        Me.fraContratadoContrato.BackColor = System.Drawing.SystemColors.Control
        Me.fraContratadoContrato.Controls.Add(Me.flbContratoCadastroRepresentante)
        Me.fraContratadoContrato.Controls.Add(Me.cboContratoRepresentanteAssinou)
        Me.fraContratadoContrato.Controls.Add(Me.mskContratoCPFRepresentante)
        Me.fraContratadoContrato.Controls.Add(Me.Label1)
        Me.fraContratadoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraContratadoContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraContratadoContrato.Location = New System.Drawing.Point(16, 171)
        Me.fraContratadoContrato.Name = "fraContratadoContrato"
        Me.fraContratadoContrato.Size = New System.Drawing.Size(696, 81)
        Me.fraContratadoContrato.TabIndex = 9
        Me.fraContratadoContrato.TabStop = False
        Me.fraContratadoContrato.Text = "Responsável pelo ajuste - Parte contratado"
        '
        'flbContratoCadastroRepresentante
        '
        Me.flbContratoCadastroRepresentante.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.flbContratoCadastroRepresentante.FlatAppearance.BorderSize = 0
        Me.flbContratoCadastroRepresentante.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.flbContratoCadastroRepresentante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.flbContratoCadastroRepresentante.Image = CType(resources.GetObject("flbContratoCadastroRepresentante.Image"), System.Drawing.Image)
        Me.flbContratoCadastroRepresentante.Location = New System.Drawing.Point(238, 25)
        Me.flbContratoCadastroRepresentante.Name = "flbContratoCadastroRepresentante"
        Me.flbContratoCadastroRepresentante.Picture = CType(resources.GetObject("flbContratoCadastroRepresentante.Picture"), System.Drawing.Image)
        Me.flbContratoCadastroRepresentante.Size = New System.Drawing.Size(21, 17)
        Me.flbContratoCadastroRepresentante.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.flbContratoCadastroRepresentante.TabIndex = 0
        Me.flbContratoCadastroRepresentante.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.flbContratoCadastroRepresentante, "Cadastro de Representante")
        Me.flbContratoCadastroRepresentante.UseVisualStyleBackColor = False
        '
        'cboContratoRepresentanteAssinou
        '
        Me.cboContratoRepresentanteAssinou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContratoRepresentanteAssinou.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboContratoRepresentanteAssinou.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboContratoRepresentanteAssinou.Location = New System.Drawing.Point(128, 48)
        Me.cboContratoRepresentanteAssinou.Name = "cboContratoRepresentanteAssinou"
        Me.cboContratoRepresentanteAssinou.Size = New System.Drawing.Size(49, 21)
        Me.cboContratoRepresentanteAssinou.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboContratoRepresentanteAssinou.TabIndex = 10
        '
        'mskContratoCPFRepresentante
        '
        Me.mskContratoCPFRepresentante.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskContratoCPFRepresentante.Caption = "CPF do Representante:"
        Me.mskContratoCPFRepresentante.ConsiderNullAsZero = False
        Me.mskContratoCPFRepresentante.DescriptionLength = 25
        Me.mskContratoCPFRepresentante.DescriptionSpace = 250
        Me.mskContratoCPFRepresentante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskContratoCPFRepresentante.HelpButton = True
        Me.mskContratoCPFRepresentante.KeyPreview = True
        Me.mskContratoCPFRepresentante.Location = New System.Drawing.Point(8, 24)
        Me.mskContratoCPFRepresentante.MaxLength = 14
        Me.mskContratoCPFRepresentante.Name = "mskContratoCPFRepresentante"
        Me.mskContratoCPFRepresentante.Size = New System.Drawing.Size(529, 20)
        Me.mskContratoCPFRepresentante.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(24, 53)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 13)
        Me.Label1.TabIndex = 64
        Me.Label1.Text = "Assinou o Contrato? "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraContratanteContrato
        '
        Me.fraContratanteContrato.BackColor = System.Drawing.SystemColors.Control
        Me.fraContratanteContrato.Controls.Add(Me.btnCadGestor)
        Me.fraContratanteContrato.Controls.Add(Me.mskGestor)
        Me.fraContratanteContrato.Controls.Add(Me.cboContratoResponsavelAssinou)
        Me.fraContratanteContrato.Controls.Add(Me.flbContratoCadastroResponsavel)
        Me.fraContratanteContrato.Controls.Add(Me.Label2)
        Me.fraContratanteContrato.Controls.Add(Me.mskContratoResponsavel)
        Me.fraContratanteContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraContratanteContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraContratanteContrato.Location = New System.Drawing.Point(16, 56)
        Me.fraContratanteContrato.Name = "fraContratanteContrato"
        Me.fraContratanteContrato.Size = New System.Drawing.Size(696, 107)
        Me.fraContratanteContrato.TabIndex = 6
        Me.fraContratanteContrato.TabStop = False
        Me.fraContratanteContrato.Text = "Responsável pelo ajuste - Parte contratante"
        '
        'btnCadGestor
        '
        Me.btnCadGestor.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnCadGestor.FlatAppearance.BorderSize = 0
        Me.btnCadGestor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCadGestor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCadGestor.Image = CType(resources.GetObject("btnCadGestor.Image"), System.Drawing.Image)
        Me.btnCadGestor.Location = New System.Drawing.Point(192, 77)
        Me.btnCadGestor.Name = "btnCadGestor"
        Me.btnCadGestor.Picture = CType(resources.GetObject("btnCadGestor.Picture"), System.Drawing.Image)
        Me.btnCadGestor.Size = New System.Drawing.Size(21, 17)
        Me.btnCadGestor.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnCadGestor.TabIndex = 68
        Me.btnCadGestor.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnCadGestor, "Cadastro Gestor")
        Me.btnCadGestor.UseVisualStyleBackColor = False
        '
        'mskGestor
        '
        Me.mskGestor.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskGestor.Caption = "Gestor do Contrato:"
        Me.mskGestor.ConsiderNullAsZero = False
        Me.mskGestor.DataType = SUControls.SUMaskDataType.sdtLong
        Me.mskGestor.DescriptionLength = 38
        Me.mskGestor.DescriptionSpace = 250
        Me.mskGestor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskGestor.HelpButton = True
        Me.mskGestor.KeyPreview = True
        Me.mskGestor.Location = New System.Drawing.Point(41, 76)
        Me.mskGestor.Mask = "#####"
        Me.mskGestor.Name = "mskGestor"
        Me.mskGestor.Size = New System.Drawing.Size(593, 20)
        Me.mskGestor.TabIndex = 67
        '
        'cboContratoResponsavelAssinou
        '
        Me.cboContratoResponsavelAssinou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContratoResponsavelAssinou.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboContratoResponsavelAssinou.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboContratoResponsavelAssinou.Location = New System.Drawing.Point(141, 48)
        Me.cboContratoResponsavelAssinou.Name = "cboContratoResponsavelAssinou"
        Me.cboContratoResponsavelAssinou.Size = New System.Drawing.Size(49, 21)
        Me.cboContratoResponsavelAssinou.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboContratoResponsavelAssinou.TabIndex = 65
        '
        'flbContratoCadastroResponsavel
        '
        Me.flbContratoCadastroResponsavel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.flbContratoCadastroResponsavel.FlatAppearance.BorderSize = 0
        Me.flbContratoCadastroResponsavel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.flbContratoCadastroResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.flbContratoCadastroResponsavel.Image = CType(resources.GetObject("flbContratoCadastroResponsavel.Image"), System.Drawing.Image)
        Me.flbContratoCadastroResponsavel.Location = New System.Drawing.Point(192, 23)
        Me.flbContratoCadastroResponsavel.Name = "flbContratoCadastroResponsavel"
        Me.flbContratoCadastroResponsavel.Picture = CType(resources.GetObject("flbContratoCadastroResponsavel.Picture"), System.Drawing.Image)
        Me.flbContratoCadastroResponsavel.Size = New System.Drawing.Size(21, 17)
        Me.flbContratoCadastroResponsavel.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.flbContratoCadastroResponsavel.TabIndex = 63
        Me.flbContratoCadastroResponsavel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.flbContratoCadastroResponsavel, "Cadastro Responsável")
        Me.flbContratoCadastroResponsavel.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(36, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 13)
        Me.Label2.TabIndex = 66
        Me.Label2.Text = "Assinou o Contrato? "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskContratoResponsavel
        '
        Me.mskContratoResponsavel.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskContratoResponsavel.Caption = "Responsável pelo Contrato:"
        Me.mskContratoResponsavel.ConsiderNullAsZero = False
        Me.mskContratoResponsavel.DataType = SUControls.SUMaskDataType.sdtLong
        Me.mskContratoResponsavel.DescriptionLength = 38
        Me.mskContratoResponsavel.DescriptionSpace = 250
        Me.mskContratoResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskContratoResponsavel.HelpButton = True
        Me.mskContratoResponsavel.KeyPreview = True
        Me.mskContratoResponsavel.Location = New System.Drawing.Point(1, 22)
        Me.mskContratoResponsavel.Mask = "#####"
        Me.mskContratoResponsavel.Name = "mskContratoResponsavel"
        Me.mskContratoResponsavel.Size = New System.Drawing.Size(633, 20)
        Me.mskContratoResponsavel.TabIndex = 64
        '
        'mskContratodtOrdemServico
        '
        Me.mskContratodtOrdemServico.Caption = "Data da Ordem de Serviço:"
        Me.mskContratodtOrdemServico.ConsiderNullAsZero = False
        Me.mskContratodtOrdemServico.DataType = SUControls.SUMaskDataType.sdtDate
        Me.mskContratodtOrdemServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskContratodtOrdemServico.HelpContextID = 11
        Me.mskContratodtOrdemServico.KeyPreview = True
        Me.mskContratodtOrdemServico.Location = New System.Drawing.Point(16, 258)
        Me.mskContratodtOrdemServico.Mask = "DD/MM/YYYY"
        Me.mskContratodtOrdemServico.Name = "mskContratodtOrdemServico"
        Me.mskContratodtOrdemServico.Scrollbars = SUControls.SUMaskScrollbars.smsHorizontal
        Me.mskContratodtOrdemServico.Size = New System.Drawing.Size(213, 20)
        Me.mskContratodtOrdemServico.TabIndex = 11
        '
        'tabPrincipal_TabPage1
        '
        Me.tabPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.tabPrincipal_TabPage1.Controls.Add(Me.tasPublicacoes)
        Me.tabPrincipal_TabPage1.Controls.Add(Me.trgPublicacoes)
        Me.tabPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrincipal_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.tabPrincipal_TabPage1.Name = "tabPrincipal_TabPage1"
        Me.tabPrincipal_TabPage1.Size = New System.Drawing.Size(724, 321)
        Me.tabPrincipal_TabPage1.TabIndex = 1
        Me.tabPrincipal_TabPage1.Text = "Publicações"
        '
        'tasPublicacoes
        '
        Me.tasPublicacoes.BackColor = System.Drawing.SystemColors.ControlDark
        Me.tasPublicacoes.Location = New System.Drawing.Point(646, 303)
        Me.tasPublicacoes.Name = "tasPublicacoes"
        Me.tasPublicacoes.Size = New System.Drawing.Size(74, 13)
        Me.tasPublicacoes.TabIndex = 28
        Me.tasPublicacoes.TabObject = "tabPrincipal"
        Me.tasPublicacoes.TabPage = CType(1, Short)
        '
        'trgPublicacoes
        '
        Me.trgPublicacoes.AutoRedraw = True
        Me.trgPublicacoes.Editable = True
        Me.trgPublicacoes.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgPublicacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPublicacoes.InsertEmptyRowOnEnter = True
        Me.trgPublicacoes.KeyPreview = True
        sgcColumn1.Alignment = SUControls.SUGridAlignment.Center
        sgcColumn1.DataType = SUControls.SUGridColumnDataType.sdtString
        sgcColumn1.Header = "Veículo"
        sgcColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        sgcColumn1.Length = 0
        sgcColumn1.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        sgcColumn1.VListStyle = 0
        sgcColumn1.Width = 12
        sgcColumn1.ZeroIsValid = False
        sgcColumn2.Alignment = SUControls.SUGridAlignment.Left
        sgcColumn2.Header = "Descrição"
        sgcColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        sgcColumn2.Mask = "&&&&&"
        sgcColumn2.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        sgcColumn2.VListStyle = 0
        sgcColumn2.Width = 60
        sgcColumn2.ZeroIsValid = False
        sgcColumn3.DataType = SUControls.SUGridColumnDataType.sdtDate
        sgcColumn3.Header = "Publicação"
        sgcColumn3.Mask = "DD/MM/YYYY"
        sgcColumn3.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        sgcColumn3.VListStyle = 0
        sgcColumn3.Width = 12
        sgcColumn3.ZeroIsValid = False
        sgcColumn4.Alignment = SUControls.SUGridAlignment.Left
        sgcColumn4.DataType = SUControls.SUGridColumnDataType.sdtString
        sgcColumn4.Editable = True
        sgcColumn4.Header = "Atos Oficiais?"
        sgcColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        sgcColumn4.Length = 0
        sgcColumn4.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        SuGridVListItem1.Data = "-1"
        SuGridVListItem1.Text = ""
        SuGridVListItem2.Data = "0"
        SuGridVListItem2.Text = "Sim"
        SuGridVListItem3.Data = "1"
        SuGridVListItem3.Text = "Não"
        sgcColumn4.VList.Add(SuGridVListItem1)
        sgcColumn4.VList.Add(SuGridVListItem2)
        sgcColumn4.VList.Add(SuGridVListItem3)
        sgcColumn4.VListDefault = 1
        sgcColumn4.VListStyle = 17
        sgcColumn4.VListTranslate = True
        sgcColumn4.VListType = SUControls.SUGridVListType.suVListString
        sgcColumn4.Width = 20
        sgcColumn4.ZeroIsValid = False
        sgdLayout1.Columns.Add(sgcColumn1)
        sgdLayout1.Columns.Add(sgcColumn2)
        sgdLayout1.Columns.Add(sgcColumn3)
        sgdLayout1.Columns.Add(sgcColumn4)
        Me.trgPublicacoes.Layouts.Add(sgdLayout1)
        Me.trgPublicacoes.Location = New System.Drawing.Point(3, 1)
        Me.trgPublicacoes.Name = "trgPublicacoes"
        Me.trgPublicacoes.Size = New System.Drawing.Size(717, 304)
        Me.trgPublicacoes.TabIndex = 27
        Me.trgPublicacoes.UserLayout = False
        '
        'tabPrincipal_TabPage2
        '
        Me.tabPrincipal_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.tabPrincipal_TabPage2.Controls.Add(Me.tasPedidosEmpenho)
        Me.tabPrincipal_TabPage2.Controls.Add(Me.trgPedidosEmpenho)
        Me.tabPrincipal_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrincipal_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.tabPrincipal_TabPage2.Name = "tabPrincipal_TabPage2"
        Me.tabPrincipal_TabPage2.Size = New System.Drawing.Size(724, 321)
        Me.tabPrincipal_TabPage2.TabIndex = 2
        Me.tabPrincipal_TabPage2.Text = "Pedidos de Empenho"
        '
        'tasPedidosEmpenho
        '
        Me.tasPedidosEmpenho.BackColor = System.Drawing.SystemColors.ControlDark
        Me.tasPedidosEmpenho.Location = New System.Drawing.Point(647, 303)
        Me.tasPedidosEmpenho.Name = "tasPedidosEmpenho"
        Me.tasPedidosEmpenho.Size = New System.Drawing.Size(74, 13)
        Me.tasPedidosEmpenho.TabIndex = 29
        Me.tasPedidosEmpenho.TabObject = "tabPrincipal"
        Me.tasPedidosEmpenho.TabPage = CType(2, Short)
        '
        'trgPedidosEmpenho
        '
        Me.trgPedidosEmpenho.AutoRedraw = True
        Me.trgPedidosEmpenho.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgPedidosEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPedidosEmpenho.InsertEmptyRowOnEnter = True
        Me.trgPedidosEmpenho.KeyPreview = True
        sgcColumn5.DataType = SUControls.SUGridColumnDataType.sdtString
        sgcColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.suFontBold
        sgcColumn5.Length = 0
        sgcColumn5.Mask = "####"
        sgcColumn5.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        SuGridVListItem4.Data = "N"
        SuGridVListItem4.Picture = CType(resources.GetObject("SuGridVListItem4.Picture"), System.Drawing.Image)
        SuGridVListItem4.Text = ""
        SuGridVListItem5.Data = "S"
        SuGridVListItem5.Picture = CType(resources.GetObject("SuGridVListItem5.Picture"), System.Drawing.Image)
        SuGridVListItem5.Text = ""
        sgcColumn5.VList.Add(SuGridVListItem4)
        sgcColumn5.VList.Add(SuGridVListItem5)
        sgcColumn5.VListCycle = True
        sgcColumn5.VListStyle = 80
        sgcColumn5.VListTranslate = True
        sgcColumn5.Width = 4
        sgcColumn5.ZeroIsValid = False
        sgcColumn6.Alignment = SUControls.SUGridAlignment.Center
        sgcColumn6.DataType = SUControls.SUGridColumnDataType.sdtString
        sgcColumn6.Header = "Ano"
        sgcColumn6.HeaderAlign = SUControls.SUGridAlignment.Center
        sgcColumn6.Length = 0
        sgcColumn6.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        sgcColumn6.VListStyle = 0
        sgcColumn6.Width = 10
        sgcColumn6.ZeroIsValid = False
        sgcColumn7.Alignment = SUControls.SUGridAlignment.Center
        sgcColumn7.DataType = SUControls.SUGridColumnDataType.sdtString
        sgcColumn7.Header = "Número"
        sgcColumn7.HeaderAlign = SUControls.SUGridAlignment.Center
        sgcColumn7.Length = 0
        sgcColumn7.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        sgcColumn7.VListStyle = 0
        sgcColumn7.Width = 12
        sgcColumn7.ZeroIsValid = False
        sgcColumn8.Alignment = SUControls.SUGridAlignment.Left
        sgcColumn8.Header = "Tipo"
        sgcColumn8.HeaderAlign = SUControls.SUGridAlignment.Left
        sgcColumn8.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        SuGridVListItem6.Data = "1"
        SuGridVListItem6.Text = "Normal"
        SuGridVListItem7.Data = "2"
        SuGridVListItem7.Text = "Complementar"
        sgcColumn8.VList.Add(SuGridVListItem6)
        sgcColumn8.VList.Add(SuGridVListItem7)
        sgcColumn8.VListStyle = 16
        sgcColumn8.VListTranslate = True
        sgcColumn8.Width = 12
        sgcColumn8.ZeroIsValid = False
        sgcColumn9.Alignment = SUControls.SUGridAlignment.Center
        sgcColumn9.DataType = SUControls.SUGridColumnDataType.sdtString
        sgcColumn9.Header = "Despesa"
        sgcColumn9.HeaderAlign = SUControls.SUGridAlignment.Center
        sgcColumn9.Length = 0
        sgcColumn9.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        sgcColumn9.VListStyle = 0
        sgcColumn9.Width = 10
        sgcColumn9.ZeroIsValid = False
        sgcColumn10.Alignment = SUControls.SUGridAlignment.Center
        sgcColumn10.DataType = SUControls.SUGridColumnDataType.sdtString
        sgcColumn10.Header = "Valor"
        sgcColumn10.HeaderAlign = SUControls.SUGridAlignment.Center
        sgcColumn10.Length = 0
        sgcColumn10.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        sgcColumn10.VListStyle = 0
        sgcColumn10.ZeroIsValid = False
        sgcColumn11.Alignment = SUControls.SUGridAlignment.Center
        sgcColumn11.DataType = SUControls.SUGridColumnDataType.sdtString
        sgcColumn11.Header = "Empenho CP"
        sgcColumn11.HeaderAlign = SUControls.SUGridAlignment.Center
        sgcColumn11.Length = 0
        sgcColumn11.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        sgcColumn11.VListStyle = 0
        sgcColumn11.ZeroIsValid = False
        sgdLayout2.Columns.Add(sgcColumn5)
        sgdLayout2.Columns.Add(sgcColumn6)
        sgdLayout2.Columns.Add(sgcColumn7)
        sgdLayout2.Columns.Add(sgcColumn8)
        sgdLayout2.Columns.Add(sgcColumn9)
        sgdLayout2.Columns.Add(sgcColumn10)
        sgdLayout2.Columns.Add(sgcColumn11)
        Me.trgPedidosEmpenho.Layouts.Add(sgdLayout2)
        Me.trgPedidosEmpenho.Location = New System.Drawing.Point(3, 1)
        Me.trgPedidosEmpenho.Name = "trgPedidosEmpenho"
        Me.trgPedidosEmpenho.Size = New System.Drawing.Size(719, 304)
        Me.trgPedidosEmpenho.TabIndex = 28
        Me.trgPedidosEmpenho.UserLayout = False
        '
        'tabPrincipal_TabPage3
        '
        Me.tabPrincipal_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.tabPrincipal_TabPage3.Controls.Add(Me.tasExigenciaObras)
        Me.tabPrincipal_TabPage3.Controls.Add(Me.lblObraART_CREA)
        Me.tabPrincipal_TabPage3.Controls.Add(Me.lblObraPadronizacaoTipo)
        Me.tabPrincipal_TabPage3.Controls.Add(Me.lblObraArtigo6_IX)
        Me.tabPrincipal_TabPage3.Controls.Add(Me.lblObraCondicoesFisicas)
        Me.tabPrincipal_TabPage3.Controls.Add(Me.lblObraRodoviariaSaneamento)
        Me.tabPrincipal_TabPage3.Controls.Add(Me.lblObraConstaAlvara)
        Me.tabPrincipal_TabPage3.Controls.Add(Me.lblObraArtigo11_14)
        Me.tabPrincipal_TabPage3.Controls.Add(Me.lblObraConstaRelatorio)
        Me.tabPrincipal_TabPage3.Controls.Add(Me.FrameLicenca)
        Me.tabPrincipal_TabPage3.Controls.Add(Me.cboObraART_CREA)
        Me.tabPrincipal_TabPage3.Controls.Add(Me.cboObraPadronizacaoTipo)
        Me.tabPrincipal_TabPage3.Controls.Add(Me.cboObraArtigo6_IX)
        Me.tabPrincipal_TabPage3.Controls.Add(Me.cboObraRodoviariaSaneamento)
        Me.tabPrincipal_TabPage3.Controls.Add(Me.cboObraConstaAlvara)
        Me.tabPrincipal_TabPage3.Controls.Add(Me.cboObraArtigo11_14)
        Me.tabPrincipal_TabPage3.Controls.Add(Me.cboObraConstaRelatorio)
        Me.tabPrincipal_TabPage3.Controls.Add(Me.cboObraCondicoesFisicas)
        Me.tabPrincipal_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPrincipal_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.tabPrincipal_TabPage3.Name = "tabPrincipal_TabPage3"
        Me.tabPrincipal_TabPage3.Size = New System.Drawing.Size(724, 321)
        Me.tabPrincipal_TabPage3.TabIndex = 3
        Me.tabPrincipal_TabPage3.Text = "Exigência Obras"
        '
        'tasExigenciaObras
        '
        Me.tasExigenciaObras.BackColor = System.Drawing.SystemColors.ControlDark
        Me.tasExigenciaObras.Location = New System.Drawing.Point(647, 303)
        Me.tasExigenciaObras.Name = "tasExigenciaObras"
        Me.tasExigenciaObras.Size = New System.Drawing.Size(74, 13)
        Me.tasExigenciaObras.TabIndex = 56
        Me.tasExigenciaObras.TabObject = "tabPrincipal"
        Me.tasExigenciaObras.TabPage = CType(3, Short)
        '
        'lblObraART_CREA
        '
        Me.lblObraART_CREA.BackColor = System.Drawing.SystemColors.Control
        Me.lblObraART_CREA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObraART_CREA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObraART_CREA.Location = New System.Drawing.Point(369, 149)
        Me.lblObraART_CREA.Name = "lblObraART_CREA"
        Me.lblObraART_CREA.Size = New System.Drawing.Size(250, 29)
        Me.lblObraART_CREA.TabIndex = 53
        Me.lblObraART_CREA.Text = "Há Anotações da Responsabilidade Técnica ? ART, do CREA, do responsável técnico p" & _
    "ela obra?"
        '
        'lblObraPadronizacaoTipo
        '
        Me.lblObraPadronizacaoTipo.BackColor = System.Drawing.SystemColors.Control
        Me.lblObraPadronizacaoTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObraPadronizacaoTipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObraPadronizacaoTipo.Location = New System.Drawing.Point(7, 147)
        Me.lblObraPadronizacaoTipo.Name = "lblObraPadronizacaoTipo"
        Me.lblObraPadronizacaoTipo.Size = New System.Drawing.Size(235, 40)
        Me.lblObraPadronizacaoTipo.TabIndex = 52
        Me.lblObraPadronizacaoTipo.Text = "Num conjunto de obras, para um mesmo fim, houve padronização por tipo ou classe d" & _
    "e acordo com o projeto? (Lei 8.666/93, art. 11)"
        '
        'lblObraArtigo6_IX
        '
        Me.lblObraArtigo6_IX.BackColor = System.Drawing.SystemColors.Control
        Me.lblObraArtigo6_IX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObraArtigo6_IX.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObraArtigo6_IX.Location = New System.Drawing.Point(371, 115)
        Me.lblObraArtigo6_IX.Name = "lblObraArtigo6_IX"
        Me.lblObraArtigo6_IX.Size = New System.Drawing.Size(246, 27)
        Me.lblObraArtigo6_IX.TabIndex = 51
        Me.lblObraArtigo6_IX.Text = "Na definição dessas áreas foram adotados critérios técnicos contidos noart. 6º, I" & _
    "X da lei 8666/93?"
        '
        'lblObraCondicoesFisicas
        '
        Me.lblObraCondicoesFisicas.BackColor = System.Drawing.SystemColors.Control
        Me.lblObraCondicoesFisicas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObraCondicoesFisicas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObraCondicoesFisicas.Location = New System.Drawing.Point(7, 114)
        Me.lblObraCondicoesFisicas.Name = "lblObraCondicoesFisicas"
        Me.lblObraCondicoesFisicas.Size = New System.Drawing.Size(232, 30)
        Me.lblObraCondicoesFisicas.TabIndex = 50
        Me.lblObraCondicoesFisicas.Text = "Houve levantamento das condições físicas das áreas selecionadas?"
        '
        'lblObraRodoviariaSaneamento
        '
        Me.lblObraRodoviariaSaneamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblObraRodoviariaSaneamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObraRodoviariaSaneamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObraRodoviariaSaneamento.Location = New System.Drawing.Point(390, 90)
        Me.lblObraRodoviariaSaneamento.Name = "lblObraRodoviariaSaneamento"
        Me.lblObraRodoviariaSaneamento.Size = New System.Drawing.Size(232, 17)
        Me.lblObraRodoviariaSaneamento.TabIndex = 49
        Me.lblObraRodoviariaSaneamento.Text = "Trata-se de obra rodoviária ou de saneamento?"
        '
        'lblObraConstaAlvara
        '
        Me.lblObraConstaAlvara.BackColor = System.Drawing.SystemColors.Control
        Me.lblObraConstaAlvara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObraConstaAlvara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObraConstaAlvara.Location = New System.Drawing.Point(7, 88)
        Me.lblObraConstaAlvara.Name = "lblObraConstaAlvara"
        Me.lblObraConstaAlvara.Size = New System.Drawing.Size(246, 15)
        Me.lblObraConstaAlvara.TabIndex = 48
        Me.lblObraConstaAlvara.Text = "Consta nos autos o alvará de construção da obra?"
        '
        'lblObraArtigo11_14
        '
        Me.lblObraArtigo11_14.BackColor = System.Drawing.SystemColors.Control
        Me.lblObraArtigo11_14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObraArtigo11_14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObraArtigo11_14.Location = New System.Drawing.Point(7, 38)
        Me.lblObraArtigo11_14.Name = "lblObraArtigo11_14"
        Me.lblObraArtigo11_14.Size = New System.Drawing.Size(588, 44)
        Me.lblObraArtigo11_14.TabIndex = 47
        Me.lblObraArtigo11_14.Text = resources.GetString("lblObraArtigo11_14.Text")
        '
        'lblObraConstaRelatorio
        '
        Me.lblObraConstaRelatorio.BackColor = System.Drawing.SystemColors.Control
        Me.lblObraConstaRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObraConstaRelatorio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObraConstaRelatorio.Location = New System.Drawing.Point(7, 5)
        Me.lblObraConstaRelatorio.Name = "lblObraConstaRelatorio"
        Me.lblObraConstaRelatorio.Size = New System.Drawing.Size(590, 26)
        Me.lblObraConstaRelatorio.TabIndex = 46
        Me.lblObraConstaRelatorio.Text = "Consta nos autos o relatório de impacto ambiental? (Quando tratar-se de obra modi" & _
    "ficadora do meio ambiente - Lei 8.666/93, art. 12 e Resolução CONAMA 001, de 23." & _
    "01.86, art.2º)"
        '
        'FrameLicenca
        '
        Me.FrameLicenca.BackColor = System.Drawing.SystemColors.Control
        Me.FrameLicenca.Controls.Add(Me.cboObraLicencaAmbiental)
        Me.FrameLicenca.Controls.Add(Me.trgLicencaAmbiental)
        Me.FrameLicenca.Controls.Add(Me.lblObraLicencaAmbiental)
        Me.FrameLicenca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameLicenca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameLicenca.Location = New System.Drawing.Point(7, 190)
        Me.FrameLicenca.Name = "FrameLicenca"
        Me.FrameLicenca.Size = New System.Drawing.Size(657, 123)
        Me.FrameLicenca.TabIndex = 37
        Me.FrameLicenca.TabStop = False
        '
        'cboObraLicencaAmbiental
        '
        Me.cboObraLicencaAmbiental.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboObraLicencaAmbiental.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboObraLicencaAmbiental.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboObraLicencaAmbiental.Location = New System.Drawing.Point(137, 13)
        Me.cboObraLicencaAmbiental.Name = "cboObraLicencaAmbiental"
        Me.cboObraLicencaAmbiental.Size = New System.Drawing.Size(59, 21)
        Me.cboObraLicencaAmbiental.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboObraLicencaAmbiental.TabIndex = 37
        '
        'trgLicencaAmbiental
        '
        Me.trgLicencaAmbiental.AutoRedraw = True
        Me.trgLicencaAmbiental.Editable = True
        Me.trgLicencaAmbiental.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgLicencaAmbiental.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgLicencaAmbiental.InsertEmptyRowOnEnter = True
        Me.trgLicencaAmbiental.KeyPreview = True
        sgcColumn12.Alignment = SUControls.SUGridAlignment.Left
        sgcColumn12.DataType = SUControls.SUGridColumnDataType.sdtString
        sgcColumn12.Editable = True
        sgcColumn12.Header = "Identificação"
        sgcColumn12.HeaderAlign = SUControls.SUGridAlignment.Left
        sgcColumn12.LeaveIfEmpty = True
        sgcColumn12.LeaveIfZero = True
        sgcColumn12.Length = 0
        sgcColumn12.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        SuGridVListItem8.Data = "0"
        SuGridVListItem8.Text = ""
        SuGridVListItem9.Data = "1"
        SuGridVListItem9.Text = "Licença Prévia"
        SuGridVListItem10.Data = "2"
        SuGridVListItem10.Text = "Licença de Instalação"
        SuGridVListItem11.Data = "3"
        SuGridVListItem11.Text = "Licença de Operação"
        SuGridVListItem12.Data = "4"
        SuGridVListItem12.Text = "Autorização Ambiental"
        sgcColumn12.VList.Add(SuGridVListItem8)
        sgcColumn12.VList.Add(SuGridVListItem9)
        sgcColumn12.VList.Add(SuGridVListItem10)
        sgcColumn12.VList.Add(SuGridVListItem11)
        sgcColumn12.VList.Add(SuGridVListItem12)
        sgcColumn12.VListDefault = 1
        sgcColumn12.VListStyle = 17
        sgcColumn12.VListTranslate = True
        sgcColumn12.VListType = SUControls.SUGridVListType.suVListString
        sgcColumn12.Width = 35
        sgcColumn12.ZeroIsValid = False
        sgcColumn13.Alignment = SUControls.SUGridAlignment.Left
        sgcColumn13.Editable = True
        sgcColumn13.Header = "Numero da Licença"
        sgcColumn13.HeaderAlign = SUControls.SUGridAlignment.Left
        sgcColumn13.Length = 20
        sgcColumn13.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        sgcColumn13.VListStyle = 0
        sgcColumn13.Width = 17
        sgcColumn13.ZeroIsValid = False
        sgcColumn14.DataType = SUControls.SUGridColumnDataType.sdtDate
        sgcColumn14.Editable = True
        sgcColumn14.Header = "Data da Licença"
        sgcColumn14.Mask = "DD/MM/YYYY"
        sgcColumn14.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        sgcColumn14.VListStyle = 0
        sgcColumn14.ZeroIsValid = False
        sgdLayout3.Columns.Add(sgcColumn12)
        sgdLayout3.Columns.Add(sgcColumn13)
        sgdLayout3.Columns.Add(sgcColumn14)
        Me.trgLicencaAmbiental.Layouts.Add(sgdLayout3)
        Me.trgLicencaAmbiental.Location = New System.Drawing.Point(200, 12)
        Me.trgLicencaAmbiental.Name = "trgLicencaAmbiental"
        Me.trgLicencaAmbiental.RemoveEmptyRowOnExit = True
        Me.trgLicencaAmbiental.Size = New System.Drawing.Size(446, 106)
        Me.trgLicencaAmbiental.TabIndex = 38
        Me.trgLicencaAmbiental.UserLayout = False
        '
        'lblObraLicencaAmbiental
        '
        Me.lblObraLicencaAmbiental.BackColor = System.Drawing.SystemColors.Control
        Me.lblObraLicencaAmbiental.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObraLicencaAmbiental.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObraLicencaAmbiental.Location = New System.Drawing.Point(7, 16)
        Me.lblObraLicencaAmbiental.Name = "lblObraLicencaAmbiental"
        Me.lblObraLicencaAmbiental.Size = New System.Drawing.Size(126, 17)
        Me.lblObraLicencaAmbiental.TabIndex = 55
        Me.lblObraLicencaAmbiental.Text = "Existe licença ambiental?"
        '
        'cboObraART_CREA
        '
        Me.cboObraART_CREA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboObraART_CREA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboObraART_CREA.ItemDataValues = "Sim\r0\rNão\r0\rNão\ se\ Aplica\r0"
        Me.cboObraART_CREA.Location = New System.Drawing.Point(626, 151)
        Me.cboObraART_CREA.Name = "cboObraART_CREA"
        Me.cboObraART_CREA.Size = New System.Drawing.Size(95, 21)
        Me.cboObraART_CREA.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboObraART_CREA.TabIndex = 36
        '
        'cboObraPadronizacaoTipo
        '
        Me.cboObraPadronizacaoTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboObraPadronizacaoTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboObraPadronizacaoTipo.ItemDataValues = "Sim\r0\rNão\r0\rNão\ se\ Aplica\r0"
        Me.cboObraPadronizacaoTipo.Location = New System.Drawing.Point(257, 149)
        Me.cboObraPadronizacaoTipo.Name = "cboObraPadronizacaoTipo"
        Me.cboObraPadronizacaoTipo.Size = New System.Drawing.Size(95, 21)
        Me.cboObraPadronizacaoTipo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboObraPadronizacaoTipo.TabIndex = 35
        '
        'cboObraArtigo6_IX
        '
        Me.cboObraArtigo6_IX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboObraArtigo6_IX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboObraArtigo6_IX.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboObraArtigo6_IX.Location = New System.Drawing.Point(626, 119)
        Me.cboObraArtigo6_IX.Name = "cboObraArtigo6_IX"
        Me.cboObraArtigo6_IX.Size = New System.Drawing.Size(59, 21)
        Me.cboObraArtigo6_IX.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboObraArtigo6_IX.TabIndex = 34
        '
        'cboObraRodoviariaSaneamento
        '
        Me.cboObraRodoviariaSaneamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboObraRodoviariaSaneamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboObraRodoviariaSaneamento.ItemDataValues = "Sim\r0\rNão\r0\rNão\ se\ Aplica\r0"
        Me.cboObraRodoviariaSaneamento.Location = New System.Drawing.Point(626, 88)
        Me.cboObraRodoviariaSaneamento.Name = "cboObraRodoviariaSaneamento"
        Me.cboObraRodoviariaSaneamento.Size = New System.Drawing.Size(95, 21)
        Me.cboObraRodoviariaSaneamento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboObraRodoviariaSaneamento.TabIndex = 32
        '
        'cboObraConstaAlvara
        '
        Me.cboObraConstaAlvara.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboObraConstaAlvara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboObraConstaAlvara.ItemDataValues = "Sim\r0\rNão\r0\rNão\ se\ Aplica\r0"
        Me.cboObraConstaAlvara.Location = New System.Drawing.Point(257, 85)
        Me.cboObraConstaAlvara.Name = "cboObraConstaAlvara"
        Me.cboObraConstaAlvara.Size = New System.Drawing.Size(95, 21)
        Me.cboObraConstaAlvara.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboObraConstaAlvara.TabIndex = 31
        '
        'cboObraArtigo11_14
        '
        Me.cboObraArtigo11_14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboObraArtigo11_14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboObraArtigo11_14.ItemDataValues = "Sim\r0\rNão\r0\rNão\ se\ Aplica\r0"
        Me.cboObraArtigo11_14.Location = New System.Drawing.Point(626, 41)
        Me.cboObraArtigo11_14.Name = "cboObraArtigo11_14"
        Me.cboObraArtigo11_14.Size = New System.Drawing.Size(95, 21)
        Me.cboObraArtigo11_14.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboObraArtigo11_14.TabIndex = 30
        '
        'cboObraConstaRelatorio
        '
        Me.cboObraConstaRelatorio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboObraConstaRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboObraConstaRelatorio.ItemDataValues = "Sim\r0\rNão\r0\rNão\ se\ Aplica\r0"
        Me.cboObraConstaRelatorio.Location = New System.Drawing.Point(626, 6)
        Me.cboObraConstaRelatorio.Name = "cboObraConstaRelatorio"
        Me.cboObraConstaRelatorio.Size = New System.Drawing.Size(95, 21)
        Me.cboObraConstaRelatorio.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboObraConstaRelatorio.TabIndex = 29
        '
        'cboObraCondicoesFisicas
        '
        Me.cboObraCondicoesFisicas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboObraCondicoesFisicas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboObraCondicoesFisicas.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboObraCondicoesFisicas.Location = New System.Drawing.Point(257, 117)
        Me.cboObraCondicoesFisicas.Name = "cboObraCondicoesFisicas"
        Me.cboObraCondicoesFisicas.Size = New System.Drawing.Size(59, 21)
        Me.cboObraCondicoesFisicas.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboObraCondicoesFisicas.TabIndex = 33
        '
        'trgAjustes
        '
        Me.trgAjustes.AutoRedraw = True
        Me.trgAjustes.ExitMode = SUControls.SUGridSelectionExitMode.suSelectionExitFree
        Me.trgAjustes.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAjustes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAjustes.KeyPreview = True
        sgcColumn15.Alignment = SUControls.SUGridAlignment.Left
        sgcColumn15.DataType = SUControls.SUGridColumnDataType.sdtString
        sgcColumn15.Header = "Tipo de Ajuste"
        sgcColumn15.HeaderAlign = SUControls.SUGridAlignment.Left
        sgcColumn15.Length = 0
        sgcColumn15.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        SuGridVListItem13.Data = "1"
        SuGridVListItem13.Text = "Contrato"
        SuGridVListItem14.Data = "2"
        SuGridVListItem14.Text = "Contrato"
        SuGridVListItem15.Data = "3"
        SuGridVListItem15.Text = "Nota de Empenho"
        sgcColumn15.VList.Add(SuGridVListItem13)
        sgcColumn15.VList.Add(SuGridVListItem14)
        sgcColumn15.VList.Add(SuGridVListItem15)
        sgcColumn15.VListDefault = 1
        sgcColumn15.VListStyle = 17
        sgcColumn15.VListTranslate = True
        sgcColumn15.VListType = SUControls.SUGridVListType.suVListString
        sgcColumn15.ZeroIsValid = False
        sgcColumn16.Alignment = SUControls.SUGridAlignment.Center
        sgcColumn16.DataType = SUControls.SUGridColumnDataType.sdtString
        sgcColumn16.Header = "Ano"
        sgcColumn16.HeaderAlign = SUControls.SUGridAlignment.Center
        sgcColumn16.Length = 0
        sgcColumn16.Mask = "####"
        sgcColumn16.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        sgcColumn16.VListStyle = 0
        sgcColumn16.Width = 8
        sgcColumn16.ZeroIsValid = False
        sgcColumn17.Alignment = SUControls.SUGridAlignment.Center
        sgcColumn17.DataType = SUControls.SUGridColumnDataType.sdtString
        sgcColumn17.Header = "Número"
        sgcColumn17.HeaderAlign = SUControls.SUGridAlignment.Center
        sgcColumn17.Length = 0
        sgcColumn17.Mask = "####"
        sgcColumn17.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        sgcColumn17.ToolTipType = SUControls.SUGridToolTipType.sdtfModelAjustes
        sgcColumn17.VListStyle = 0
        sgcColumn17.Width = 10
        sgcColumn17.ZeroIsValid = False
        sgcColumn18.Alignment = SUControls.SUGridAlignment.Center
        sgcColumn18.DataType = SUControls.SUGridColumnDataType.sdtString
        sgcColumn18.Header = "Termo Aditivo"
        sgcColumn18.HeaderAlign = SUControls.SUGridAlignment.Center
        sgcColumn18.Length = 0
        sgcColumn18.Mask = "####"
        sgcColumn18.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        sgcColumn18.ToolTipType = SUControls.SUGridToolTipType.sdtfModelAjustes
        sgcColumn18.VListStyle = 0
        sgcColumn18.Width = 11
        sgcColumn18.ZeroIsValid = False
        sgcColumn19.Alignment = SUControls.SUGridAlignment.Left
        sgcColumn19.Header = "Fornecedor"
        sgcColumn19.HeaderAlign = SUControls.SUGridAlignment.Left
        sgcColumn19.Mask = "&&&&&"
        sgcColumn19.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        sgcColumn19.ToolTipType = SUControls.SUGridToolTipType.sdtfModelAjustes
        sgcColumn19.VListStyle = 0
        sgcColumn19.Width = 55
        sgcColumn19.ZeroIsValid = False
        sgcColumn20.DataType = SUControls.SUGridColumnDataType.sdtDate
        sgcColumn20.Header = "Data"
        sgcColumn20.Mask = "DD/MM/YYYY"
        sgcColumn20.Scrollbar = SUControls.SUGridScrollBar.suScrollbarNone
        sgcColumn20.ToolTipType = SUControls.SUGridToolTipType.sdtfModelAjustes
        sgcColumn20.VListStyle = 0
        sgcColumn20.Width = 11
        sgcColumn20.ZeroIsValid = False
        sgdLayout4.Columns.Add(sgcColumn15)
        sgdLayout4.Columns.Add(sgcColumn16)
        sgdLayout4.Columns.Add(sgcColumn17)
        sgdLayout4.Columns.Add(sgcColumn18)
        sgdLayout4.Columns.Add(sgcColumn19)
        sgdLayout4.Columns.Add(sgcColumn20)
        Me.trgAjustes.Layouts.Add(sgdLayout4)
        Me.trgAjustes.Location = New System.Drawing.Point(8, 68)
        Me.trgAjustes.Name = "trgAjustes"
        Me.trgAjustes.Size = New System.Drawing.Size(732, 124)
        Me.trgAjustes.TabIndex = 2
        Me.trgAjustes.UserLayout = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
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
        SUButtonBarButton4.AccessKey = "C"
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = False
        SUButtonBarButton4.Text = "Consulta"
        SUButtonBarButton5.AccessKey = "I"
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Enabled = False
        SUButtonBarButton5.Text = "Imprime"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(746, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'asPainelProcesso
        '
        Me.asPainelProcesso.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.asPainelProcesso.AutoRedraw = True
        Me.asPainelProcesso.BackColor = System.Drawing.Color.White
        Me.asPainelProcesso.Dock = System.Windows.Forms.DockStyle.Top
        Me.asPainelProcesso.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.asPainelProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.asPainelProcesso.Location = New System.Drawing.Point(0, 39)
        Me.asPainelProcesso.Name = "asPainelProcesso"
        Me.asPainelProcesso.Size = New System.Drawing.Size(746, 23)
        Me.asPainelProcesso.TabIndex = 1
        '
        'frmAjustesAudesp
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(746, 546)
        Me.Controls.Add(Me.asPainelProcesso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tabPrincipal)
        Me.Controls.Add(Me.trgAjustes)
        Me.HelpContextID = 990510000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(247, 131)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAjustesAudesp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Manutenção de Ajustes - Audesp"
        CType(Me.tabPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrincipal.ResumeLayout(False)
        Me.tabPrincipal_TabPage0.ResumeLayout(False)
        Me.fraNotaEmpenho.ResumeLayout(False)
        Me.fraContratadaEmpenho.ResumeLayout(False)
        Me.fraContratadaEmpenho.PerformLayout()
        CType(Me.mskNotaEmpenhoCPFRepresentante, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraContratanteEmpenho.ResumeLayout(False)
        Me.fraContratanteEmpenho.PerformLayout()
        CType(Me.mskNotaEmpenhoOrdenador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNotaEmpenhodtOrdemServico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTermoAditivo.ResumeLayout(False)
        Me.fraTermoAditivo.PerformLayout()
        CType(Me.mskTermoAditivoDataAutorizacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraContratanteTermoAditivo.ResumeLayout(False)
        Me.fraContratanteTermoAditivo.PerformLayout()
        CType(Me.mskTermoAditivoResponsavel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraContratada.ResumeLayout(False)
        Me.fraContratada.PerformLayout()
        CType(Me.mskTermoAditivoRepresentante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigoAjuste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigoTermoAditivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraContrato.ResumeLayout(False)
        Me.fraContratadoContrato.ResumeLayout(False)
        Me.fraContratadoContrato.PerformLayout()
        CType(Me.mskContratoCPFRepresentante, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraContratanteContrato.ResumeLayout(False)
        Me.fraContratanteContrato.PerformLayout()
        CType(Me.mskGestor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskContratoResponsavel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskContratodtOrdemServico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.trgPublicacoes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrincipal_TabPage2.ResumeLayout(False)
        CType(Me.trgPedidosEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPrincipal_TabPage3.ResumeLayout(False)
        Me.FrameLicenca.ResumeLayout(False)
        CType(Me.trgLicencaAmbiental, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgAjustes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.asPainelProcesso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

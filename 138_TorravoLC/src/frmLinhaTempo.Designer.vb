Partial Class frmLinhaTempo
    Inherits SUControls.SUForm

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLinhaTempo))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.ucPainelProcesso = New Torravo.AS.asPainelProcesso()
        Me.FraConfiguracao = New SUControls.SUFrame()
        Me.fraOpcaoDataFiltro = New VBLibrary.VB6SSFrame()
        Me.optDataVigencia = New VBLibrary.VB6SSOption()
        Me.optDataAssinatura = New VBLibrary.VB6SSOption()
        Me.chkTermoAditivoAtaRegistroPreco = New SUControls.SUCheckBox()
        Me.chkPubAtaRegisPreco = New SUControls.SUCheckBox()
        Me.chkTermoAditivo = New SUControls.SUCheckBox()
        Me.chkContrato = New SUControls.SUCheckBox()
        Me.chkPedEmpComplementar = New SUControls.SUCheckBox()
        Me.chkCartaContrato = New SUControls.SUCheckBox()
        Me.chkPubContratos = New SUControls.SUCheckBox()
        Me.chkPubCartaContrato = New SUControls.SUCheckBox()
        Me.chkPedEmp = New SUControls.SUCheckBox()
        Me.chkPubTermoAditivo = New SUControls.SUCheckBox()
        Me.chkAta = New SUControls.SUCheckBox()
        Me.chkPubTermAditAtaRegisPreco = New SUControls.SUCheckBox()
        Me.chkAutorizacaoCompra = New SUControls.SUCheckBox()
        Me.chkOrdemExecServicos = New SUControls.SUCheckBox()
        Me.chkRescisaoContrato = New SUControls.SUCheckBox()
        Me.chkPubRescisaoContratual = New SUControls.SUCheckBox()
        Me.chkReajusteContratos = New SUControls.SUCheckBox()
        Me.chkSuspensaoContrato = New SUControls.SUCheckBox()
        Me.chkCancelamentoContrato = New SUControls.SUCheckBox()
        Me.FraFiltro = New SUControls.SUFrame()
        Me.cmdCancelar = New SUControls.SUCommandButton()
        Me.cmdAplicarFiltro = New SUControls.SUCommandButton()
        Me.mskcdFornecedor = New SUControls.SUMask()
        Me.mskdt = New SUControls.SUMask()
        Me.mskdtAte = New SUControls.SUMask()
        Me.lblLegenda2 = New SUControls.SULabel()
        Me.lblLegenda = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.tvwInstrumentoContratual = New SUControls.SUTreeView()
        Me.MenuStrip1 = New SUControls.SUMainMenu()
        Me.mnuPrincipal = New SUControls.SUMenu()
        Me.mnuVisualizar = New SUControls.SUMenu()
        Me.mnuSeparador1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFiltrar = New SUControls.SUMenu()
        Me.mnuSeparador2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExpandir = New SUControls.SUMenu()
        Me.mnuExpAno = New SUControls.SUMenu()
        Me.mnuExpMes = New SUControls.SUMenu()
        Me.mnuExpDia = New SUControls.SUMenu()
        Me.mnuExpTudo = New SUControls.SUMenu()
        Me.mnuRecolher = New SUControls.SUMenu()
        Me.mnuRecAno = New SUControls.SUMenu()
        Me.mnuRecMes = New SUControls.SUMenu()
        Me.mnuRecDia = New SUControls.SUMenu()
        Me.mnuRecTudo = New SUControls.SUMenu()
        Me.mnuSeparador3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPedEmpenho = New SUControls.SUMenu()
        Me.mnuPedEmpenhoComplementar = New SUControls.SUMenu()
        Me.mnuPedEmpenhoConcessao = New SUControls.SUMenu()
        Me.mnuContrato = New SUControls.SUMenu()
        Me.mnuCartaContrato = New SUControls.SUMenu()
        Me.mnuTermoAditivo = New SUControls.SUMenu()
        Me.mnuPubContratos = New SUControls.SUMenu()
        Me.mnuPubTermoAditivo = New SUControls.SUMenu()
        Me.mnuPubCartaContrato = New SUControls.SUMenu()
        Me.mnuAutorizacaoCompras = New SUControls.SUMenu()
        Me.mnuOrdemExecucaoServicos = New SUControls.SUMenu()
        Me.mnuSuspensaoContrato = New SUControls.SUMenu()
        Me.mnuCancelamentoContrato = New SUControls.SUMenu()
        Me.mnuRescisaoContratos = New SUControls.SUMenu()
        Me.mnuReajusteContratos = New SUControls.SUMenu()
        Me.mnuAta = New SUControls.SUMenu()
        Me.mnuPubAtaRegistroPreco = New SUControls.SUMenu()
        Me.mnuTermoAditivoAtaRegistroPreco = New SUControls.SUMenu()
        Me.mnuPubTermAditAtaRegisPreco = New SUControls.SUMenu()
        Me.mnuPubRescisaoContratual = New SUControls.SUMenu()
        Me.mnuSeparador4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOrdernarDecrescente = New SUControls.SUMenu()
        CType(Me.ucPainelProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraConfiguracao.SuspendLayout()
        Me.fraOpcaoDataFiltro.SuspendLayout()
        Me.FraFiltro.SuspendLayout()
        CType(Me.mskcdFornecedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ucPainelProcesso
        '
        Me.ucPainelProcesso.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.ucPainelProcesso.AutoRedraw = True
        Me.ucPainelProcesso.BackColor = System.Drawing.Color.White
        Me.ucPainelProcesso.Dock = System.Windows.Forms.DockStyle.Top
        Me.ucPainelProcesso.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.ucPainelProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ucPainelProcesso.Location = New System.Drawing.Point(0, 63)
        Me.ucPainelProcesso.Name = "ucPainelProcesso"
        Me.ucPainelProcesso.Size = New System.Drawing.Size(744, 23)
        Me.ucPainelProcesso.TabIndex = 1
        '
        'FraConfiguracao
        '
        Me.FraConfiguracao.BackColor = System.Drawing.SystemColors.Control
        Me.FraConfiguracao.Controls.Add(Me.fraOpcaoDataFiltro)
        Me.FraConfiguracao.Controls.Add(Me.chkTermoAditivoAtaRegistroPreco)
        Me.FraConfiguracao.Controls.Add(Me.chkPubAtaRegisPreco)
        Me.FraConfiguracao.Controls.Add(Me.chkTermoAditivo)
        Me.FraConfiguracao.Controls.Add(Me.chkContrato)
        Me.FraConfiguracao.Controls.Add(Me.chkPedEmpComplementar)
        Me.FraConfiguracao.Controls.Add(Me.chkCartaContrato)
        Me.FraConfiguracao.Controls.Add(Me.chkPubContratos)
        Me.FraConfiguracao.Controls.Add(Me.chkPubCartaContrato)
        Me.FraConfiguracao.Controls.Add(Me.chkPedEmp)
        Me.FraConfiguracao.Controls.Add(Me.chkPubTermoAditivo)
        Me.FraConfiguracao.Controls.Add(Me.chkAta)
        Me.FraConfiguracao.Controls.Add(Me.chkPubTermAditAtaRegisPreco)
        Me.FraConfiguracao.Controls.Add(Me.chkAutorizacaoCompra)
        Me.FraConfiguracao.Controls.Add(Me.chkOrdemExecServicos)
        Me.FraConfiguracao.Controls.Add(Me.chkRescisaoContrato)
        Me.FraConfiguracao.Controls.Add(Me.chkPubRescisaoContratual)
        Me.FraConfiguracao.Controls.Add(Me.chkReajusteContratos)
        Me.FraConfiguracao.Controls.Add(Me.chkSuspensaoContrato)
        Me.FraConfiguracao.Controls.Add(Me.chkCancelamentoContrato)
        Me.FraConfiguracao.Controls.Add(Me.FraFiltro)
        Me.FraConfiguracao.Controls.Add(Me.lblLegenda2)
        Me.FraConfiguracao.Controls.Add(Me.lblLegenda)
        Me.FraConfiguracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraConfiguracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraConfiguracao.Location = New System.Drawing.Point(4, 92)
        Me.FraConfiguracao.Name = "FraConfiguracao"
        Me.FraConfiguracao.Size = New System.Drawing.Size(725, 305)
        Me.FraConfiguracao.TabIndex = 2
        Me.FraConfiguracao.TabStop = False
        Me.FraConfiguracao.Text = "Configurações"
        Me.FraConfiguracao.Visible = False
        '
        'fraOpcaoDataFiltro
        '
        Me.fraOpcaoDataFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpcaoDataFiltro.Controls.Add(Me.optDataVigencia)
        Me.fraOpcaoDataFiltro.Controls.Add(Me.optDataAssinatura)
        Me.fraOpcaoDataFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpcaoDataFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpcaoDataFiltro.Location = New System.Drawing.Point(432, 140)
        Me.fraOpcaoDataFiltro.Name = "fraOpcaoDataFiltro"
        Me.fraOpcaoDataFiltro.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vb3dRaised
        Me.fraOpcaoDataFiltro.Size = New System.Drawing.Size(209, 41)
        Me.fraOpcaoDataFiltro.TabIndex = 22
        Me.fraOpcaoDataFiltro.TabStop = False
        Me.fraOpcaoDataFiltro.Text = "Exibir data de:"
        '
        'optDataVigencia
        '
        Me.optDataVigencia.BackColor = System.Drawing.SystemColors.Control
        Me.optDataVigencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDataVigencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDataVigencia.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.optDataVigencia.Location = New System.Drawing.Point(4, 19)
        Me.optDataVigencia.Name = "optDataVigencia"
        Me.optDataVigencia.PictureAlignment = VBLibrary.Threed.Constants_PictureAlignment.vb3dCenter
        Me.optDataVigencia.Size = New System.Drawing.Size(119, 18)
        Me.optDataVigencia.TabIndex = 23
        Me.optDataVigencia.TabStop = True
        Me.optDataVigencia.Text = "Início da Vigência**"
        Me.optDataVigencia.UseVisualStyleBackColor = False
        '
        'optDataAssinatura
        '
        Me.optDataAssinatura.BackColor = System.Drawing.SystemColors.Control
        Me.optDataAssinatura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDataAssinatura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDataAssinatura.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.optDataAssinatura.Location = New System.Drawing.Point(128, 19)
        Me.optDataAssinatura.Name = "optDataAssinatura"
        Me.optDataAssinatura.PictureAlignment = VBLibrary.Threed.Constants_PictureAlignment.vb3dCenter
        Me.optDataAssinatura.Size = New System.Drawing.Size(77, 16)
        Me.optDataAssinatura.TabIndex = 24
        Me.optDataAssinatura.TabStop = True
        Me.optDataAssinatura.Text = "Assinatura**"
        Me.optDataAssinatura.UseVisualStyleBackColor = False
        '
        'chkTermoAditivoAtaRegistroPreco
        '
        Me.chkTermoAditivoAtaRegistroPreco.BackColor = System.Drawing.SystemColors.Control
        Me.chkTermoAditivoAtaRegistroPreco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTermoAditivoAtaRegistroPreco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTermoAditivoAtaRegistroPreco.Location = New System.Drawing.Point(432, 69)
        Me.chkTermoAditivoAtaRegistroPreco.Name = "chkTermoAditivoAtaRegistroPreco"
        Me.chkTermoAditivoAtaRegistroPreco.Size = New System.Drawing.Size(295, 18)
        Me.chkTermoAditivoAtaRegistroPreco.TabIndex = 11
        Me.chkTermoAditivoAtaRegistroPreco.Text = "Termo Aditivo Ata de Registro de Preços"
        Me.chkTermoAditivoAtaRegistroPreco.UseVisualStyleBackColor = False
        '
        'chkPubAtaRegisPreco
        '
        Me.chkPubAtaRegisPreco.BackColor = System.Drawing.SystemColors.Control
        Me.chkPubAtaRegisPreco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPubAtaRegisPreco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPubAtaRegisPreco.Location = New System.Drawing.Point(432, 45)
        Me.chkPubAtaRegisPreco.Name = "chkPubAtaRegisPreco"
        Me.chkPubAtaRegisPreco.Size = New System.Drawing.Size(295, 18)
        Me.chkPubAtaRegisPreco.TabIndex = 8
        Me.chkPubAtaRegisPreco.Text = "Publicação de Ata de Registro de Preços*"
        Me.chkPubAtaRegisPreco.UseVisualStyleBackColor = False
        '
        'chkTermoAditivo
        '
        Me.chkTermoAditivo.BackColor = System.Drawing.SystemColors.Control
        Me.chkTermoAditivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTermoAditivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTermoAditivo.Location = New System.Drawing.Point(12, 119)
        Me.chkTermoAditivo.Name = "chkTermoAditivo"
        Me.chkTermoAditivo.Size = New System.Drawing.Size(199, 18)
        Me.chkTermoAditivo.TabIndex = 15
        Me.chkTermoAditivo.Text = "Termo Aditivo"
        Me.chkTermoAditivo.UseVisualStyleBackColor = False
        '
        'chkContrato
        '
        Me.chkContrato.BackColor = System.Drawing.SystemColors.Control
        Me.chkContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContrato.Location = New System.Drawing.Point(12, 69)
        Me.chkContrato.Name = "chkContrato"
        Me.chkContrato.Size = New System.Drawing.Size(199, 18)
        Me.chkContrato.TabIndex = 9
        Me.chkContrato.Text = CNT_CONTRATO
        Me.chkContrato.UseVisualStyleBackColor = False
        '
        'chkPedEmpComplementar
        '
        Me.chkPedEmpComplementar.BackColor = System.Drawing.SystemColors.Control
        Me.chkPedEmpComplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPedEmpComplementar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPedEmpComplementar.Location = New System.Drawing.Point(12, 45)
        Me.chkPedEmpComplementar.Name = "chkPedEmpComplementar"
        Me.chkPedEmpComplementar.Size = New System.Drawing.Size(199, 18)
        Me.chkPedEmpComplementar.TabIndex = 6
        Me.chkPedEmpComplementar.Text = "Pedido de Empenho Complementar"
        Me.chkPedEmpComplementar.UseVisualStyleBackColor = False
        '
        'chkCartaContrato
        '
        Me.chkCartaContrato.BackColor = System.Drawing.SystemColors.Control
        Me.chkCartaContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCartaContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCartaContrato.Location = New System.Drawing.Point(12, 94)
        Me.chkCartaContrato.Name = "chkCartaContrato"
        Me.chkCartaContrato.Size = New System.Drawing.Size(199, 18)
        Me.chkCartaContrato.TabIndex = 12
        Me.chkCartaContrato.Text = "Carta Contrato"
        Me.chkCartaContrato.UseVisualStyleBackColor = False
        '
        'chkPubContratos
        '
        Me.chkPubContratos.BackColor = System.Drawing.SystemColors.Control
        Me.chkPubContratos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPubContratos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPubContratos.Location = New System.Drawing.Point(12, 144)
        Me.chkPubContratos.Name = "chkPubContratos"
        Me.chkPubContratos.Size = New System.Drawing.Size(199, 18)
        Me.chkPubContratos.TabIndex = 18
        Me.chkPubContratos.Text = "Publicação de Contratos*"
        Me.chkPubContratos.UseVisualStyleBackColor = False
        '
        'chkPubCartaContrato
        '
        Me.chkPubCartaContrato.BackColor = System.Drawing.SystemColors.Control
        Me.chkPubCartaContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPubCartaContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPubCartaContrato.Location = New System.Drawing.Point(232, 20)
        Me.chkPubCartaContrato.Name = "chkPubCartaContrato"
        Me.chkPubCartaContrato.Size = New System.Drawing.Size(191, 18)
        Me.chkPubCartaContrato.TabIndex = 4
        Me.chkPubCartaContrato.Text = "Publicação de Carta Contrato*"
        Me.chkPubCartaContrato.UseVisualStyleBackColor = False
        '
        'chkPedEmp
        '
        Me.chkPedEmp.BackColor = System.Drawing.SystemColors.Control
        Me.chkPedEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPedEmp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPedEmp.Location = New System.Drawing.Point(12, 20)
        Me.chkPedEmp.Name = "chkPedEmp"
        Me.chkPedEmp.Size = New System.Drawing.Size(199, 18)
        Me.chkPedEmp.TabIndex = 3
        Me.chkPedEmp.Text = "Pedido de Empenho"
        Me.chkPedEmp.UseVisualStyleBackColor = False
        '
        'chkPubTermoAditivo
        '
        Me.chkPubTermoAditivo.BackColor = System.Drawing.SystemColors.Control
        Me.chkPubTermoAditivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPubTermoAditivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPubTermoAditivo.Location = New System.Drawing.Point(12, 168)
        Me.chkPubTermoAditivo.Name = "chkPubTermoAditivo"
        Me.chkPubTermoAditivo.Size = New System.Drawing.Size(191, 18)
        Me.chkPubTermoAditivo.TabIndex = 20
        Me.chkPubTermoAditivo.Text = "Publicação de Termo Aditivo*"
        Me.chkPubTermoAditivo.UseVisualStyleBackColor = False
        '
        'chkAta
        '
        Me.chkAta.BackColor = System.Drawing.SystemColors.Control
        Me.chkAta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAta.Location = New System.Drawing.Point(432, 20)
        Me.chkAta.Name = "chkAta"
        Me.chkAta.Size = New System.Drawing.Size(191, 18)
        Me.chkAta.TabIndex = 5
        Me.chkAta.Text = CNT_ATA
        Me.chkAta.UseVisualStyleBackColor = False
        '
        'chkPubTermAditAtaRegisPreco
        '
        Me.chkPubTermAditAtaRegisPreco.BackColor = System.Drawing.SystemColors.Control
        Me.chkPubTermAditAtaRegisPreco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPubTermAditAtaRegisPreco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPubTermAditAtaRegisPreco.Location = New System.Drawing.Point(432, 93)
        Me.chkPubTermAditAtaRegisPreco.Name = "chkPubTermAditAtaRegisPreco"
        Me.chkPubTermAditAtaRegisPreco.Size = New System.Drawing.Size(295, 18)
        Me.chkPubTermAditAtaRegisPreco.TabIndex = 14
        Me.chkPubTermAditAtaRegisPreco.Text = "Publicação de Termo Aditivo Ata de Registro de Preços*"
        Me.chkPubTermAditAtaRegisPreco.UseVisualStyleBackColor = False
        '
        'chkAutorizacaoCompra
        '
        Me.chkAutorizacaoCompra.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutorizacaoCompra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutorizacaoCompra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutorizacaoCompra.Location = New System.Drawing.Point(232, 45)
        Me.chkAutorizacaoCompra.Name = "chkAutorizacaoCompra"
        Me.chkAutorizacaoCompra.Size = New System.Drawing.Size(191, 18)
        Me.chkAutorizacaoCompra.TabIndex = 7
        Me.chkAutorizacaoCompra.Text = "Autorização de Compras"
        Me.chkAutorizacaoCompra.UseVisualStyleBackColor = False
        '
        'chkOrdemExecServicos
        '
        Me.chkOrdemExecServicos.BackColor = System.Drawing.SystemColors.Control
        Me.chkOrdemExecServicos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOrdemExecServicos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOrdemExecServicos.Location = New System.Drawing.Point(232, 69)
        Me.chkOrdemExecServicos.Name = "chkOrdemExecServicos"
        Me.chkOrdemExecServicos.Size = New System.Drawing.Size(191, 18)
        Me.chkOrdemExecServicos.TabIndex = 10
        Me.chkOrdemExecServicos.Text = "Ordem de Execução de Serviços"
        Me.chkOrdemExecServicos.UseVisualStyleBackColor = False
        '
        'chkRescisaoContrato
        '
        Me.chkRescisaoContrato.BackColor = System.Drawing.SystemColors.Control
        Me.chkRescisaoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRescisaoContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRescisaoContrato.Location = New System.Drawing.Point(232, 144)
        Me.chkRescisaoContrato.Name = "chkRescisaoContrato"
        Me.chkRescisaoContrato.Size = New System.Drawing.Size(191, 18)
        Me.chkRescisaoContrato.TabIndex = 19
        Me.chkRescisaoContrato.Text = "Rescisão de Contratos"
        Me.chkRescisaoContrato.UseVisualStyleBackColor = False
        '
        'chkPubRescisaoContratual
        '
        Me.chkPubRescisaoContratual.BackColor = System.Drawing.SystemColors.Control
        Me.chkPubRescisaoContratual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPubRescisaoContratual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPubRescisaoContratual.Location = New System.Drawing.Point(432, 119)
        Me.chkPubRescisaoContratual.Name = "chkPubRescisaoContratual"
        Me.chkPubRescisaoContratual.Size = New System.Drawing.Size(199, 18)
        Me.chkPubRescisaoContratual.TabIndex = 17
        Me.chkPubRescisaoContratual.Text = "Publicação da Rescisão Contratual*"
        Me.chkPubRescisaoContratual.UseVisualStyleBackColor = False
        '
        'chkReajusteContratos
        '
        Me.chkReajusteContratos.BackColor = System.Drawing.SystemColors.Control
        Me.chkReajusteContratos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReajusteContratos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReajusteContratos.Location = New System.Drawing.Point(232, 168)
        Me.chkReajusteContratos.Name = "chkReajusteContratos"
        Me.chkReajusteContratos.Size = New System.Drawing.Size(204, 18)
        Me.chkReajusteContratos.TabIndex = 21
        Me.chkReajusteContratos.Text = "Reajuste de Contratos"
        Me.chkReajusteContratos.UseVisualStyleBackColor = False
        '
        'chkSuspensaoContrato
        '
        Me.chkSuspensaoContrato.BackColor = System.Drawing.SystemColors.Control
        Me.chkSuspensaoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSuspensaoContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSuspensaoContrato.Location = New System.Drawing.Point(232, 94)
        Me.chkSuspensaoContrato.Name = "chkSuspensaoContrato"
        Me.chkSuspensaoContrato.Size = New System.Drawing.Size(191, 18)
        Me.chkSuspensaoContrato.TabIndex = 13
        Me.chkSuspensaoContrato.Text = "Suspensão de Contrato"
        Me.chkSuspensaoContrato.UseVisualStyleBackColor = False
        '
        'chkCancelamentoContrato
        '
        Me.chkCancelamentoContrato.BackColor = System.Drawing.SystemColors.Control
        Me.chkCancelamentoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCancelamentoContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCancelamentoContrato.Location = New System.Drawing.Point(232, 119)
        Me.chkCancelamentoContrato.Name = "chkCancelamentoContrato"
        Me.chkCancelamentoContrato.Size = New System.Drawing.Size(191, 18)
        Me.chkCancelamentoContrato.TabIndex = 16
        Me.chkCancelamentoContrato.Text = "Cancelamento de Contrato"
        Me.chkCancelamentoContrato.UseVisualStyleBackColor = False
        '
        'FraFiltro
        '
        Me.FraFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.FraFiltro.Controls.Add(Me.cmdCancelar)
        Me.FraFiltro.Controls.Add(Me.cmdAplicarFiltro)
        Me.FraFiltro.Controls.Add(Me.mskcdFornecedor)
        Me.FraFiltro.Controls.Add(Me.mskdt)
        Me.FraFiltro.Controls.Add(Me.mskdtAte)
        Me.FraFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraFiltro.Location = New System.Drawing.Point(12, 224)
        Me.FraFiltro.Name = "FraFiltro"
        Me.FraFiltro.Size = New System.Drawing.Size(705, 77)
        Me.FraFiltro.TabIndex = 27
        Me.FraFiltro.TabStop = False
        Me.FraFiltro.Text = "Filtrar Instrumentos Contratuais"
        '
        'cmdCancelar
        '
        Me.cmdCancelar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelar.Location = New System.Drawing.Point(616, 44)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(85, 25)
        Me.cmdCancelar.TabIndex = 32
        Me.cmdCancelar.Text = "Cancela&r"
        Me.cmdCancelar.UseVisualStyleBackColor = False
        '
        'cmdAplicarFiltro
        '
        Me.cmdAplicarFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAplicarFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAplicarFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAplicarFiltro.Location = New System.Drawing.Point(616, 16)
        Me.cmdAplicarFiltro.Name = "cmdAplicarFiltro"
        Me.cmdAplicarFiltro.Size = New System.Drawing.Size(85, 25)
        Me.cmdAplicarFiltro.TabIndex = 31
        Me.cmdAplicarFiltro.Text = "Apli&car"
        Me.cmdAplicarFiltro.UseVisualStyleBackColor = False
        '
        'mskcdFornecedor
        '
        Me.mskcdFornecedor.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdFornecedor.Caption = "Fornecedor:"
        Me.mskcdFornecedor.ConsiderNullAsZero = False
        Me.mskcdFornecedor.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdFornecedor.DescriptionLength = 40
        Me.mskcdFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFornecedor.HelpButton = True
        Me.mskcdFornecedor.HelpContextID = 9
        Me.mskcdFornecedor.KeyPreview = True
        Me.mskcdFornecedor.Location = New System.Drawing.Point(12, 20)
        Me.mskcdFornecedor.Mask = "#####"
        Me.mskcdFornecedor.Name = "mskcdFornecedor"
        Me.mskcdFornecedor.Scrollbars = SUControls.SUMaskScrollbars.SU_Off
        Me.mskcdFornecedor.Size = New System.Drawing.Size(577, 20)
        Me.mskcdFornecedor.TabIndex = 28
        '
        'mskdt
        '
        Me.mskdt.Caption = "Período:"
        Me.mskdt.ConsiderNullAsZero = False
        Me.mskdt.DataType = SUControls.SUMaskDataType.Date
        Me.mskdt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdt.HelpButton = True
        Me.mskdt.HelpContextID = 5
        Me.mskdt.KeyPreview = True
        Me.mskdt.Location = New System.Drawing.Point(28, 48)
        Me.mskdt.Mask = "DD/MM/YYYY"
        Me.mskdt.Name = "mskdt"
        Me.mskdt.Scrollbars = SUControls.SUMaskScrollbars.SU_Off
        Me.mskdt.Size = New System.Drawing.Size(155, 20)
        Me.mskdt.TabIndex = 29
        Me.mskdt.Version = SUControls.SUMaskButton.Version_1972
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "Até:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.HelpButton = True
        Me.mskdtAte.HelpContextID = 5
        Me.mskdtAte.KeyPreview = True
        Me.mskdtAte.Location = New System.Drawing.Point(200, 48)
        Me.mskdtAte.Mask = "DD/MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Scrollbars = SUControls.SUMaskScrollbars.SU_Off
        Me.mskdtAte.Size = New System.Drawing.Size(129, 20)
        Me.mskdtAte.TabIndex = 30
        Me.mskdtAte.Version = SUControls.SUMaskButton.Version_1972
        '
        'lblLegenda2
        '
        Me.lblLegenda2.BackColor = System.Drawing.SystemColors.Control
        Me.lblLegenda2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLegenda2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLegenda2.Location = New System.Drawing.Point(12, 208)
        Me.lblLegenda2.Name = "lblLegenda2"
        Me.lblLegenda2.Size = New System.Drawing.Size(476, 13)
        Me.lblLegenda2.TabIndex = 26
        Me.lblLegenda2.Text = "** Data utilizada apenas para Contrato e Termo Aditivo."
        '
        'lblLegenda
        '
        Me.lblLegenda.BackColor = System.Drawing.SystemColors.Control
        Me.lblLegenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLegenda.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLegenda.Location = New System.Drawing.Point(12, 192)
        Me.lblLegenda.Name = "lblLegenda"
        Me.lblLegenda.Size = New System.Drawing.Size(629, 13)
        Me.lblLegenda.TabIndex = 25
        Me.lblLegenda.Text = " * Os itens selecionados podem ocasionar em maior tempo de consulta, para retorna" & _
    "r as informações desejadas."
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton1.Visible = False
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton2.Visible = False
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton3.Visible = False
        SuButtonBarButton4.AccessKey = "F"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Filtrar"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Enabled = False
        SuButtonBarButton5.Text = "Limpa"
        SuButtonBarButton5.Visible = False
        SuButtonBarButton6.AccessKey = "A"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton6.Text = "Atualizar"
        SuButtonBarButton7.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
        SuButtonBarButton7.Text = "Restaurar"
        SuButtonBarButton7.Visible = False
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 24)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(744, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'tvwInstrumentoContratual
        '
        Me.tvwInstrumentoContratual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwInstrumentoContratual.Indent = 20
        Me.tvwInstrumentoContratual.LabelEdit = VBLibrary.MSComctlLib.LabelEditConstants.vbLabelEditManual
        Me.tvwInstrumentoContratual.Location = New System.Drawing.Point(4, 92)
        Me.tvwInstrumentoContratual.Name = "tvwInstrumentoContratual"
        Me.tvwInstrumentoContratual.Size = New System.Drawing.Size(733, 445)
        Me.tvwInstrumentoContratual.TabIndex = 33
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPrincipal})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(744, 24)
        Me.MenuStrip1.TabIndex = 34
        '
        'mnuPrincipal
        '
        Me.mnuPrincipal.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVisualizar, Me.mnuSeparador1, Me.mnuFiltrar, Me.mnuSeparador2, Me.mnuExpandir, Me.mnuRecolher, Me.mnuSeparador3, Me.mnuPedEmpenho, Me.mnuPedEmpenhoComplementar, Me.mnuPedEmpenhoConcessao, Me.mnuContrato, Me.mnuCartaContrato, Me.mnuTermoAditivo, Me.mnuPubContratos, Me.mnuPubTermoAditivo, Me.mnuPubCartaContrato, Me.mnuAutorizacaoCompras, Me.mnuOrdemExecucaoServicos, Me.mnuSuspensaoContrato, Me.mnuCancelamentoContrato, Me.mnuRescisaoContratos, Me.mnuReajusteContratos, Me.mnuAta, Me.mnuPubAtaRegistroPreco, Me.mnuTermoAditivoAtaRegistroPreco, Me.mnuPubTermAditAtaRegisPreco, Me.mnuPubRescisaoContratual, Me.mnuSeparador4, Me.mnuOrdernarDecrescente})
        Me.mnuPrincipal.Name = "mnuPrincipal"
        Me.mnuPrincipal.Size = New System.Drawing.Size(56, 20)
        Me.mnuPrincipal.Text = "Opções"
        Me.mnuPrincipal.Visible = False
        '
        'mnuVisualizar
        '
        Me.mnuVisualizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuVisualizar.Name = "mnuVisualizar"
        Me.mnuVisualizar.Size = New System.Drawing.Size(337, 22)
        Me.mnuVisualizar.Text = "Visualizar"
        '
        'mnuSeparador1
        '
        Me.mnuSeparador1.Name = "mnuSeparador1"
        Me.mnuSeparador1.Size = New System.Drawing.Size(334, 6)
        '
        'mnuFiltrar
        '
        Me.mnuFiltrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuFiltrar.Name = "mnuFiltrar"
        Me.mnuFiltrar.Size = New System.Drawing.Size(337, 22)
        Me.mnuFiltrar.Text = "Filtrar"
        '
        'mnuSeparador2
        '
        Me.mnuSeparador2.Name = "mnuSeparador2"
        Me.mnuSeparador2.Size = New System.Drawing.Size(334, 6)
        '
        'mnuExpandir
        '
        Me.mnuExpandir.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExpAno, Me.mnuExpMes, Me.mnuExpDia, Me.mnuExpTudo})
        Me.mnuExpandir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuExpandir.Name = "mnuExpandir"
        Me.mnuExpandir.Size = New System.Drawing.Size(337, 22)
        Me.mnuExpandir.Text = "Expandir"
        '
        'mnuExpAno
        '
        Me.mnuExpAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuExpAno.Name = "mnuExpAno"
        Me.mnuExpAno.Size = New System.Drawing.Size(99, 22)
        Me.mnuExpAno.Text = "Ano"
        '
        'mnuExpMes
        '
        Me.mnuExpMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuExpMes.Name = "mnuExpMes"
        Me.mnuExpMes.Size = New System.Drawing.Size(99, 22)
        Me.mnuExpMes.Text = "Mês"
        '
        'mnuExpDia
        '
        Me.mnuExpDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuExpDia.Name = "mnuExpDia"
        Me.mnuExpDia.Size = New System.Drawing.Size(99, 22)
        Me.mnuExpDia.Text = "Dia"
        '
        'mnuExpTudo
        '
        Me.mnuExpTudo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuExpTudo.Name = "mnuExpTudo"
        Me.mnuExpTudo.Size = New System.Drawing.Size(99, 22)
        Me.mnuExpTudo.Text = "Tudo"
        '
        'mnuRecolher
        '
        Me.mnuRecolher.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRecAno, Me.mnuRecMes, Me.mnuRecDia, Me.mnuRecTudo})
        Me.mnuRecolher.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRecolher.Name = "mnuRecolher"
        Me.mnuRecolher.Size = New System.Drawing.Size(337, 22)
        Me.mnuRecolher.Text = "Recolher"
        '
        'mnuRecAno
        '
        Me.mnuRecAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRecAno.Name = "mnuRecAno"
        Me.mnuRecAno.Size = New System.Drawing.Size(99, 22)
        Me.mnuRecAno.Text = "Ano"
        '
        'mnuRecMes
        '
        Me.mnuRecMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRecMes.Name = "mnuRecMes"
        Me.mnuRecMes.Size = New System.Drawing.Size(99, 22)
        Me.mnuRecMes.Text = "Mês"
        '
        'mnuRecDia
        '
        Me.mnuRecDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRecDia.Name = "mnuRecDia"
        Me.mnuRecDia.Size = New System.Drawing.Size(99, 22)
        Me.mnuRecDia.Text = "Dia"
        '
        'mnuRecTudo
        '
        Me.mnuRecTudo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRecTudo.Name = "mnuRecTudo"
        Me.mnuRecTudo.Size = New System.Drawing.Size(99, 22)
        Me.mnuRecTudo.Text = "Tudo"
        '
        'mnuSeparador3
        '
        Me.mnuSeparador3.Name = "mnuSeparador3"
        Me.mnuSeparador3.Size = New System.Drawing.Size(334, 6)
        '
        'mnuPedEmpenho
        '
        Me.mnuPedEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPedEmpenho.Name = "mnuPedEmpenho"
        Me.mnuPedEmpenho.Size = New System.Drawing.Size(337, 22)
        Me.mnuPedEmpenho.Text = "Pedido de Empenho"
        '
        'mnuPedEmpenhoComplementar
        '
        Me.mnuPedEmpenhoComplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPedEmpenhoComplementar.Name = "mnuPedEmpenhoComplementar"
        Me.mnuPedEmpenhoComplementar.Size = New System.Drawing.Size(337, 22)
        Me.mnuPedEmpenhoComplementar.Text = "Pedido de Empenho Complementar"
        '
        'mnuPedEmpenhoConcessao
        '
        Me.mnuPedEmpenhoConcessao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPedEmpenhoConcessao.Name = "mnuPedEmpenhoConcessao"
        Me.mnuPedEmpenhoConcessao.Size = New System.Drawing.Size(337, 22)
        Me.mnuPedEmpenhoConcessao.Text = "Pedido de Empenho Concessão"
        Me.mnuPedEmpenhoConcessao.Visible = False
        '
        'mnuContrato
        '
        Me.mnuContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuContrato.Name = "mnuContrato"
        Me.mnuContrato.Size = New System.Drawing.Size(337, 22)
        Me.mnuContrato.Text = CNT_CONTRATO
        '
        'mnuCartaContrato
        '
        Me.mnuCartaContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCartaContrato.Name = "mnuCartaContrato"
        Me.mnuCartaContrato.Size = New System.Drawing.Size(337, 22)
        Me.mnuCartaContrato.Text = "Carta Contrato"
        '
        'mnuTermoAditivo
        '
        Me.mnuTermoAditivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuTermoAditivo.Name = "mnuTermoAditivo"
        Me.mnuTermoAditivo.Size = New System.Drawing.Size(337, 22)
        Me.mnuTermoAditivo.Text = "Termo Aditivo"
        '
        'mnuPubContratos
        '
        Me.mnuPubContratos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPubContratos.Name = "mnuPubContratos"
        Me.mnuPubContratos.Size = New System.Drawing.Size(337, 22)
        Me.mnuPubContratos.Text = "Publicação de Contratos"
        '
        'mnuPubTermoAditivo
        '
        Me.mnuPubTermoAditivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPubTermoAditivo.Name = "mnuPubTermoAditivo"
        Me.mnuPubTermoAditivo.Size = New System.Drawing.Size(337, 22)
        Me.mnuPubTermoAditivo.Text = "Publicação de Termo Aditivo"
        '
        'mnuPubCartaContrato
        '
        Me.mnuPubCartaContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPubCartaContrato.Name = "mnuPubCartaContrato"
        Me.mnuPubCartaContrato.Size = New System.Drawing.Size(337, 22)
        Me.mnuPubCartaContrato.Text = "Publicação de Carta Contrato"
        '
        'mnuAutorizacaoCompras
        '
        Me.mnuAutorizacaoCompras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuAutorizacaoCompras.Name = "mnuAutorizacaoCompras"
        Me.mnuAutorizacaoCompras.Size = New System.Drawing.Size(337, 22)
        Me.mnuAutorizacaoCompras.Text = "Autorização de Compras"
        '
        'mnuOrdemExecucaoServicos
        '
        Me.mnuOrdemExecucaoServicos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOrdemExecucaoServicos.Name = "mnuOrdemExecucaoServicos"
        Me.mnuOrdemExecucaoServicos.Size = New System.Drawing.Size(337, 22)
        Me.mnuOrdemExecucaoServicos.Text = "Ordem de Execução de Serviços"
        '
        'mnuSuspensaoContrato
        '
        Me.mnuSuspensaoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuSuspensaoContrato.Name = "mnuSuspensaoContrato"
        Me.mnuSuspensaoContrato.Size = New System.Drawing.Size(337, 22)
        Me.mnuSuspensaoContrato.Text = "Suspensão de Contrato"
        '
        'mnuCancelamentoContrato
        '
        Me.mnuCancelamentoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCancelamentoContrato.Name = "mnuCancelamentoContrato"
        Me.mnuCancelamentoContrato.Size = New System.Drawing.Size(337, 22)
        Me.mnuCancelamentoContrato.Text = "Cancelamento de Contrato"
        '
        'mnuRescisaoContratos
        '
        Me.mnuRescisaoContratos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuRescisaoContratos.Name = "mnuRescisaoContratos"
        Me.mnuRescisaoContratos.Size = New System.Drawing.Size(337, 22)
        Me.mnuRescisaoContratos.Text = "Rescisão de Contratos"
        '
        'mnuReajusteContratos
        '
        Me.mnuReajusteContratos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuReajusteContratos.Name = "mnuReajusteContratos"
        Me.mnuReajusteContratos.Size = New System.Drawing.Size(337, 22)
        Me.mnuReajusteContratos.Text = "Reajuste de Contratos"
        '
        'mnuAta
        '
        Me.mnuAta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuAta.Name = "mnuAta"
        Me.mnuAta.Size = New System.Drawing.Size(337, 22)
        Me.mnuAta.Text = CNT_ATA
        '
        'mnuPubAtaRegistroPreco
        '
        Me.mnuPubAtaRegistroPreco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPubAtaRegistroPreco.Name = "mnuPubAtaRegistroPreco"
        Me.mnuPubAtaRegistroPreco.Size = New System.Drawing.Size(337, 22)
        Me.mnuPubAtaRegistroPreco.Text = "Publicação de Ata de Registro de Preços"
        '
        'mnuTermoAditivoAtaRegistroPreco
        '
        Me.mnuTermoAditivoAtaRegistroPreco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuTermoAditivoAtaRegistroPreco.Name = "mnuTermoAditivoAtaRegistroPreco"
        Me.mnuTermoAditivoAtaRegistroPreco.Size = New System.Drawing.Size(337, 22)
        Me.mnuTermoAditivoAtaRegistroPreco.Text = "Termo Aditivo Ata de Registro de Preços"
        '
        'mnuPubTermAditAtaRegisPreco
        '
        Me.mnuPubTermAditAtaRegisPreco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPubTermAditAtaRegisPreco.Name = "mnuPubTermAditAtaRegisPreco"
        Me.mnuPubTermAditAtaRegisPreco.Size = New System.Drawing.Size(337, 22)
        Me.mnuPubTermAditAtaRegisPreco.Text = "Publicação de Termo Aditivo Ata de Registro de Preços"
        '
        'mnuPubRescisaoContratual
        '
        Me.mnuPubRescisaoContratual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuPubRescisaoContratual.Name = "mnuPubRescisaoContratual"
        Me.mnuPubRescisaoContratual.Size = New System.Drawing.Size(337, 22)
        Me.mnuPubRescisaoContratual.Text = "Publicação da Rescisão Contratual"
        '
        'mnuSeparador4
        '
        Me.mnuSeparador4.Name = "mnuSeparador4"
        Me.mnuSeparador4.Size = New System.Drawing.Size(334, 6)
        '
        'mnuOrdernarDecrescente
        '
        Me.mnuOrdernarDecrescente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuOrdernarDecrescente.Name = "mnuOrdernarDecrescente"
        Me.mnuOrdernarDecrescente.Size = New System.Drawing.Size(337, 22)
        Me.mnuOrdernarDecrescente.Text = "Ordernar Decrescente"
        '
        'frmLinhaTempo
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(744, 542)
        Me.Controls.Add(Me.ucPainelProcesso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.FraConfiguracao)
        Me.Controls.Add(Me.tvwInstrumentoContratual)
        Me.HelpContextID = 100003000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(140, 246)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MDIChild = True
        Me.Name = "frmLinhaTempo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Linha do Tempo de Instrumentos Contratuais"
        CType(Me.ucPainelProcesso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraConfiguracao.ResumeLayout(False)
        Me.fraOpcaoDataFiltro.ResumeLayout(False)
        Me.FraFiltro.ResumeLayout(False)
        CType(Me.mskcdFornecedor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class

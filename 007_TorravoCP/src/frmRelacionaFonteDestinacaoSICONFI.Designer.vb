Partial Class frmRelacionaFonteDestinacaoSICONFI
  Inherits SUControls.SUForm

  'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
  'Pode ser modificado usando o Windows Form Designer.  
  'Não o modifique usando o editor de códigos.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacionaFonteDestinacaoSICONFI))
    Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.trgRelacionamentoEntidade_M00 = New SUControls.SUMenu()
    Me.TabPrincipal = New SUControls.SUSSTab()
    Me.TabPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
    Me.fraLegendaTexto = New SUControls.SUFrame()
    Me.SuLabel1 = New SUControls.SULabel()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.lblRegistros = New SUControls.SULabel()
    Me.fraLegenda = New System.Windows.Forms.GroupBox()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.PictureBox2 = New System.Windows.Forms.PictureBox()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    Me.trgRelacionamentoEntidade = New SUControls.SUGrid()
    Me.fraFiltroNaturezas = New SUControls.SUFrame()
    Me.optRelacionamento_000 = New SUControls.SUOptionButton()
    Me.optRelacionamento_001 = New SUControls.SUOptionButton()
    Me.optRelacionamento_002 = New SUControls.SUOptionButton()
    Me.optRelacionamento_003 = New SUControls.SUOptionButton()
    Me.optRelacionamento_004 = New SUControls.SUOptionButton()
    Me.cmdBusca = New SUControls.SUCommandButton()
    Me.mskCdFonteRecursoSistema = New SUControls.SUMask()
    Me.mskcdCodigoAplicacao = New SUControls.SUMask()
    Me.TabPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
    Me.trgRelecionamentosEfetuados = New SUControls.SUGrid()
    Me.fraFiltroNaturezaNegocio = New SUControls.SUFrame()
    Me.cmdConsultaVinculadasNegocio = New SUControls.SUCommandButton()
    Me.mskcdFonteDestinacao = New SUControls.SUMask()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.fraFiltro_000 = New SUControls.SUFrame()
    Me.chkApenasAtivas = New SUControls.SUCheckBox()
    Me.chkFrcMovimento = New SUControls.SUCheckBox()
    Me.cboDtBimestreReferencia = New SUControls.SUComboBox()
    Me.Label1 = New SUControls.SULabel()
    Me.ProgressBar = New SUControls.SUProgressBar()
    Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
    Me.ShapeLegenda = New SUControls.SUShape()
    CType(Me.TabPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.TabPrincipal.SuspendLayout()
    Me.TabPrincipal_TabPage0.SuspendLayout()
    Me.fraLegendaTexto.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.fraLegenda.SuspendLayout()
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.trgRelacionamentoEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.fraFiltroNaturezas.SuspendLayout()
    CType(Me.mskCdFonteRecursoSistema, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdCodigoAplicacao, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.TabPrincipal_TabPage1.SuspendLayout()
    CType(Me.trgRelecionamentosEfetuados, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.fraFiltroNaturezaNegocio.SuspendLayout()
    CType(Me.mskcdFonteDestinacao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.fraFiltro_000.SuspendLayout()
    CType(Me.ShapeLegenda, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'trgRelacionamentoEntidade_M00
    '
    Me.trgRelacionamentoEntidade_M00.Name = "trgRelacionamentoEntidade_M00"
    Me.trgRelacionamentoEntidade_M00.Size = New System.Drawing.Size(32, 19)
    Me.trgRelacionamentoEntidade_M00.Text = "Consulta Fonte Destinação"
    '
    'TabPrincipal
    '
    Me.TabPrincipal.Controls.Add(Me.TabPrincipal_TabPage0)
    Me.TabPrincipal.Controls.Add(Me.TabPrincipal_TabPage1)
    Me.TabPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TabPrincipal.ItemSize = New System.Drawing.Size(62, 20)
    Me.TabPrincipal.Location = New System.Drawing.Point(1, 92)
    Me.TabPrincipal.Multiline = True
    Me.TabPrincipal.Name = "TabPrincipal"
    Me.TabPrincipal.SelectedIndex = 0
    Me.TabPrincipal.ShowToolTips = True
    Me.TabPrincipal.Size = New System.Drawing.Size(985, 503)
    Me.TabPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
    Me.TabPrincipal.Tab = 0
    Me.TabPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
    Me.TabPrincipal.TabIndex = 4
    Me.TabPrincipal.TabMaxWidth = 0!
    Me.TabPrincipal.TabStop = False
    '
    'TabPrincipal_TabPage0
    '
    Me.TabPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
    Me.TabPrincipal_TabPage0.Controls.Add(Me.fraLegendaTexto)
    Me.TabPrincipal_TabPage0.Controls.Add(Me.GroupBox2)
    Me.TabPrincipal_TabPage0.Controls.Add(Me.fraLegenda)
    Me.TabPrincipal_TabPage0.Controls.Add(Me.trgRelacionamentoEntidade)
    Me.TabPrincipal_TabPage0.Controls.Add(Me.fraFiltroNaturezas)
    Me.TabPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TabPrincipal_TabPage0.Location = New System.Drawing.Point(4, 24)
    Me.TabPrincipal_TabPage0.Name = "TabPrincipal_TabPage0"
    Me.TabPrincipal_TabPage0.Size = New System.Drawing.Size(977, 475)
    Me.TabPrincipal_TabPage0.TabIndex = 0
    Me.TabPrincipal_TabPage0.Text = "Relacionamento"
    '
    'fraLegendaTexto
    '
    Me.fraLegendaTexto.BackColor = System.Drawing.SystemColors.Control
    Me.fraLegendaTexto.Controls.Add(Me.SuLabel1)
    Me.fraLegendaTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraLegendaTexto.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraLegendaTexto.Location = New System.Drawing.Point(542, 417)
    Me.fraLegendaTexto.Name = "fraLegendaTexto"
    Me.fraLegendaTexto.Size = New System.Drawing.Size(253, 46)
    Me.fraLegendaTexto.TabIndex = 24
    Me.fraLegendaTexto.TabStop = False
    '
    'SuLabel1
    '
    Me.SuLabel1.BackColor = System.Drawing.SystemColors.Control
    Me.SuLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SuLabel1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.SuLabel1.Location = New System.Drawing.Point(39, 16)
    Me.SuLabel1.Name = "SuLabel1"
    Me.SuLabel1.Size = New System.Drawing.Size(202, 26)
    Me.SuLabel1.TabIndex = 18
    Me.SuLabel1.Text = "Possui movimentação em mês bloqueado"
    Me.SuLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.lblRegistros)
    Me.GroupBox2.Location = New System.Drawing.Point(802, 417)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(170, 46)
    Me.GroupBox2.TabIndex = 23
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Total"
    '
    'lblRegistros
    '
    Me.lblRegistros.BackColor = System.Drawing.SystemColors.Control
    Me.lblRegistros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblRegistros.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblRegistros.Location = New System.Drawing.Point(2, 21)
    Me.lblRegistros.Name = "lblRegistros"
    Me.lblRegistros.Size = New System.Drawing.Size(156, 17)
    Me.lblRegistros.TabIndex = 10
    Me.lblRegistros.Text = "Label1"
    Me.lblRegistros.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'fraLegenda
    '
    Me.fraLegenda.Controls.Add(Me.Label3)
    Me.fraLegenda.Controls.Add(Me.PictureBox2)
    Me.fraLegenda.Controls.Add(Me.Label2)
    Me.fraLegenda.Controls.Add(Me.PictureBox1)
    Me.fraLegenda.Location = New System.Drawing.Point(7, 417)
    Me.fraLegenda.Name = "fraLegenda"
    Me.fraLegenda.Size = New System.Drawing.Size(529, 46)
    Me.fraLegenda.TabIndex = 22
    Me.fraLegenda.TabStop = False
    Me.fraLegenda.Text = "Legenda"
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(314, 23)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(188, 13)
    Me.Label3.TabIndex = 3
    Me.Label3.Text = "Relacionamento Alterado pelo Usuário"
    '
    'PictureBox2
    '
    Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
    Me.PictureBox2.Location = New System.Drawing.Point(284, 18)
    Me.PictureBox2.Name = "PictureBox2"
    Me.PictureBox2.Size = New System.Drawing.Size(24, 22)
    Me.PictureBox2.TabIndex = 2
    Me.PictureBox2.TabStop = False
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(65, 23)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(172, 13)
    Me.Label2.TabIndex = 1
    Me.Label2.Text = btnRelacionamentoAutomatico
    '
    'PictureBox1
    '
    Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
    Me.PictureBox1.Location = New System.Drawing.Point(36, 18)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(23, 22)
    Me.PictureBox1.TabIndex = 0
    Me.PictureBox1.TabStop = False
    '
    'trgRelacionamentoEntidade
    '
    Me.trgRelacionamentoEntidade.AutoRedraw = True
    Me.trgRelacionamentoEntidade.Editable = True
    Me.trgRelacionamentoEntidade.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
    Me.trgRelacionamentoEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.trgRelacionamentoEntidade.HasPopUpMenu = True
    Me.trgRelacionamentoEntidade.Header = "FR Detalhamento x Destinação de Recursos"
    Me.trgRelacionamentoEntidade.KeyPreview = True
    SuGridColumn3.Editable = True
    SuGridColumn3.Mask = "&&&&&"
    SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suNone
    SuGridColumn3.VListStyle = SUControls.SUVListStyle.suVListCombo
    SuGridColumn3.ZeroIsValid = False
    SuGridColumn4.Editable = True
    SuGridColumn4.Mask = "&&&&&"
    SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.suNone
    SuGridColumn4.VListStyle = SUControls.SUVListStyle.suVListCombo
    SuGridColumn4.ZeroIsValid = False
    SuGridColumn5.Header = "Padrão"
    SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.suNone
    SuGridColumn5.VListStyle = SUControls.SUVListStyle.suVListCombo
    SuGridColumn5.ZeroIsValid = False
    SuGridLayout2.Columns.Add(SuGridColumn3)
    SuGridLayout2.Columns.Add(SuGridColumn4)
    SuGridLayout2.Columns.Add(SuGridColumn5)
    Me.trgRelacionamentoEntidade.Layouts.Add(SuGridLayout2)
    Me.trgRelacionamentoEntidade.Location = New System.Drawing.Point(8, 114)
    Me.trgRelacionamentoEntidade.Menus.Add(Me.trgRelacionamentoEntidade_M00)
    Me.trgRelacionamentoEntidade.Name = "trgRelacionamentoEntidade"
    Me.trgRelacionamentoEntidade.RemoveEmptyRowOnExit = True
    Me.trgRelacionamentoEntidade.Size = New System.Drawing.Size(969, 301)
    Me.trgRelacionamentoEntidade.TabIndex = 13
    Me.trgRelacionamentoEntidade.UserLayout = False
    '
    'fraFiltroNaturezas
    '
    Me.fraFiltroNaturezas.BackColor = System.Drawing.SystemColors.Control
    Me.fraFiltroNaturezas.Controls.Add(Me.optRelacionamento_000)
    Me.fraFiltroNaturezas.Controls.Add(Me.optRelacionamento_001)
    Me.fraFiltroNaturezas.Controls.Add(Me.optRelacionamento_002)
    Me.fraFiltroNaturezas.Controls.Add(Me.optRelacionamento_003)
    Me.fraFiltroNaturezas.Controls.Add(Me.optRelacionamento_004)
    Me.fraFiltroNaturezas.Controls.Add(Me.cmdBusca)
    Me.fraFiltroNaturezas.Controls.Add(Me.mskCdFonteRecursoSistema)
    Me.fraFiltroNaturezas.Controls.Add(Me.mskcdCodigoAplicacao)
    Me.fraFiltroNaturezas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraFiltroNaturezas.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraFiltroNaturezas.Location = New System.Drawing.Point(8, 4)
    Me.fraFiltroNaturezas.Name = "fraFiltroNaturezas"
    Me.fraFiltroNaturezas.Size = New System.Drawing.Size(963, 102)
    Me.fraFiltroNaturezas.TabIndex = 5
    Me.fraFiltroNaturezas.TabStop = False
    Me.fraFiltroNaturezas.Text = "Filtro das Fontes de Recurso e Detalhamento da Entidade"
    '
    'optRelacionamento_000
    '
    Me.optRelacionamento_000.BackColor = System.Drawing.SystemColors.Control
    Me.optRelacionamento_000.Checked = True
    Me.optRelacionamento_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optRelacionamento_000.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optRelacionamento_000.Location = New System.Drawing.Point(8, 16)
    Me.optRelacionamento_000.Name = "optRelacionamento_000"
    Me.optRelacionamento_000.Size = New System.Drawing.Size(63, 21)
    Me.optRelacionamento_000.TabIndex = 6
    Me.optRelacionamento_000.TabStop = True
    Me.optRelacionamento_000.Text = "Todos"
    Me.optRelacionamento_000.UseVisualStyleBackColor = False
    '
    'optRelacionamento_001
    '
    Me.optRelacionamento_001.BackColor = System.Drawing.SystemColors.Control
    Me.optRelacionamento_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optRelacionamento_001.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optRelacionamento_001.Location = New System.Drawing.Point(99, 16)
    Me.optRelacionamento_001.Name = "optRelacionamento_001"
    Me.optRelacionamento_001.Size = New System.Drawing.Size(103, 21)
    Me.optRelacionamento_001.TabIndex = 7
    Me.optRelacionamento_001.Text = " Relacionados"
    Me.optRelacionamento_001.UseVisualStyleBackColor = False
    '
    'optRelacionamento_002
    '
    Me.optRelacionamento_002.BackColor = System.Drawing.SystemColors.Control
    Me.optRelacionamento_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optRelacionamento_002.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optRelacionamento_002.Location = New System.Drawing.Point(208, 16)
    Me.optRelacionamento_002.Name = "optRelacionamento_002"
    Me.optRelacionamento_002.Size = New System.Drawing.Size(115, 21)
    Me.optRelacionamento_002.TabIndex = 8
    Me.optRelacionamento_002.Text = "Não Relacionados"
    Me.optRelacionamento_002.UseVisualStyleBackColor = False
    '
    'optRelacionamento_003
    '
    Me.optRelacionamento_003.BackColor = System.Drawing.SystemColors.Control
    Me.optRelacionamento_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optRelacionamento_003.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optRelacionamento_003.Location = New System.Drawing.Point(338, 16)
    Me.optRelacionamento_003.Name = "optRelacionamento_003"
    Me.optRelacionamento_003.Size = New System.Drawing.Size(197, 21)
    Me.optRelacionamento_003.TabIndex = 13
    Me.optRelacionamento_003.Text = btnRelacionamentoAutomatico
    Me.optRelacionamento_003.UseVisualStyleBackColor = False
    '
    'optRelacionamento_004
    '
    Me.optRelacionamento_004.BackColor = System.Drawing.SystemColors.Control
    Me.optRelacionamento_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optRelacionamento_004.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optRelacionamento_004.Location = New System.Drawing.Point(550, 16)
    Me.optRelacionamento_004.Name = "optRelacionamento_004"
    Me.optRelacionamento_004.Size = New System.Drawing.Size(221, 21)
    Me.optRelacionamento_004.TabIndex = 14
    Me.optRelacionamento_004.Text = "Relacionamentos Alterados pelo Usuário"
    Me.optRelacionamento_004.UseVisualStyleBackColor = False
    '
    'cmdBusca
    '
    Me.cmdBusca.BackColor = System.Drawing.SystemColors.Control
    Me.cmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdBusca.Location = New System.Drawing.Point(881, 67)
    Me.cmdBusca.Name = "cmdBusca"
    Me.cmdBusca.Size = New System.Drawing.Size(75, 23)
    Me.cmdBusca.TabIndex = 12
    Me.cmdBusca.Text = "&Consultar"
    Me.cmdBusca.UseVisualStyleBackColor = False
    '
    'mskCdFonteRecursoSistema
    '
    Me.mskCdFonteRecursoSistema.Alignment = SUControls.SUMaskAlignment.suRightJustify
    Me.mskCdFonteRecursoSistema.Caption = "Fonte de Recurso da Entidade:"
    Me.mskCdFonteRecursoSistema.ConsiderNullAsZero = False
    Me.mskCdFonteRecursoSistema.DataType = SUControls.SUMaskDataType.suString
    Me.mskCdFonteRecursoSistema.DescriptionLength = 45
    Me.mskCdFonteRecursoSistema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdFonteRecursoSistema.HelpButton = True
    Me.mskCdFonteRecursoSistema.KeyPreview = True
    Me.mskCdFonteRecursoSistema.Location = New System.Drawing.Point(76, 44)
    Me.mskCdFonteRecursoSistema.Mask = "0"
    Me.mskCdFonteRecursoSistema.Name = "mskCdFonteRecursoSistema"
    Me.mskCdFonteRecursoSistema.Size = New System.Drawing.Size(744, 20)
    Me.mskCdFonteRecursoSistema.TabIndex = 10
    '
    'mskcdCodigoAplicacao
    '
    Me.mskcdCodigoAplicacao.Alignment = SUControls.SUMaskAlignment.suRightJustify
    Me.mskcdCodigoAplicacao.Caption = "Detalhamento Fonte de Recurso da Entidade:"
    Me.mskcdCodigoAplicacao.ConsiderNullAsZero = False
    Me.mskcdCodigoAplicacao.DataType = SUControls.SUMaskDataType.suString
    Me.mskcdCodigoAplicacao.DescriptionLength = 45
    Me.mskcdCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdCodigoAplicacao.HelpButton = True
    Me.mskcdCodigoAplicacao.KeyPreview = True
    Me.mskcdCodigoAplicacao.Location = New System.Drawing.Point(4, 72)
    Me.mskcdCodigoAplicacao.Mask = "0"
    Me.mskcdCodigoAplicacao.Name = "mskcdCodigoAplicacao"
    Me.mskcdCodigoAplicacao.Size = New System.Drawing.Size(816, 20)
    Me.mskcdCodigoAplicacao.TabIndex = 11
    '
    'TabPrincipal_TabPage1
    '
    Me.TabPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
    Me.TabPrincipal_TabPage1.Controls.Add(Me.trgRelecionamentosEfetuados)
    Me.TabPrincipal_TabPage1.Controls.Add(Me.fraFiltroNaturezaNegocio)
    Me.TabPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.TabPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
    Me.TabPrincipal_TabPage1.Name = "TabPrincipal_TabPage1"
    Me.TabPrincipal_TabPage1.Size = New System.Drawing.Size(977, 475)
    Me.TabPrincipal_TabPage1.TabIndex = 1
    Me.TabPrincipal_TabPage1.Text = "Consulta Relacionamentos Efetivados"
    '
    'trgRelecionamentosEfetuados
    '
    Me.trgRelecionamentosEfetuados.AutoRedraw = True
    Me.trgRelecionamentosEfetuados.Editable = True
    Me.trgRelecionamentosEfetuados.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
    Me.trgRelecionamentosEfetuados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.trgRelecionamentosEfetuados.Header = "Fonte de Recursos/Detalhamento da Entidade"
    Me.trgRelecionamentosEfetuados.KeyPreview = True
    SuGridColumn10.Editable = True
    SuGridColumn10.Mask = "&&&&&"
    SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.suNone
    SuGridColumn10.VListStyle = SUControls.SUVListStyle.suVListCombo
    SuGridColumn10.ZeroIsValid = False
    SuGridColumn11.Editable = True
    SuGridColumn11.Mask = "&&&&&"
    SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.suNone
    SuGridColumn11.VListStyle = SUControls.SUVListStyle.suVListCombo
    SuGridColumn11.ZeroIsValid = False
    SuGridLayout3.Columns.Add(SuGridColumn10)
    SuGridLayout3.Columns.Add(SuGridColumn11)
    Me.trgRelecionamentosEfetuados.Layouts.Add(SuGridLayout3)
    Me.trgRelecionamentosEfetuados.Location = New System.Drawing.Point(8, 60)
    Me.trgRelecionamentosEfetuados.Name = "trgRelecionamentosEfetuados"
    Me.trgRelecionamentosEfetuados.Size = New System.Drawing.Size(969, 409)
    Me.trgRelecionamentosEfetuados.TabIndex = 17
    Me.trgRelecionamentosEfetuados.UserLayout = False
    '
    'fraFiltroNaturezaNegocio
    '
    Me.fraFiltroNaturezaNegocio.BackColor = System.Drawing.SystemColors.Control
    Me.fraFiltroNaturezaNegocio.Controls.Add(Me.cmdConsultaVinculadasNegocio)
    Me.fraFiltroNaturezaNegocio.Controls.Add(Me.mskcdFonteDestinacao)
    Me.fraFiltroNaturezaNegocio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraFiltroNaturezaNegocio.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraFiltroNaturezaNegocio.Location = New System.Drawing.Point(8, 12)
    Me.fraFiltroNaturezaNegocio.Name = "fraFiltroNaturezaNegocio"
    Me.fraFiltroNaturezaNegocio.Size = New System.Drawing.Size(969, 44)
    Me.fraFiltroNaturezaNegocio.TabIndex = 14
    Me.fraFiltroNaturezaNegocio.TabStop = False
    Me.fraFiltroNaturezaNegocio.Text = "Fontes de Recursos da Entidade relacionadas a partir das Destinações de Recursos "
    '
    'cmdConsultaVinculadasNegocio
    '
    Me.cmdConsultaVinculadasNegocio.BackColor = System.Drawing.SystemColors.Control
    Me.cmdConsultaVinculadasNegocio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdConsultaVinculadasNegocio.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdConsultaVinculadasNegocio.Location = New System.Drawing.Point(887, 14)
    Me.cmdConsultaVinculadasNegocio.Name = "cmdConsultaVinculadasNegocio"
    Me.cmdConsultaVinculadasNegocio.Size = New System.Drawing.Size(75, 23)
    Me.cmdConsultaVinculadasNegocio.TabIndex = 16
    Me.cmdConsultaVinculadasNegocio.Text = "Consult&ar"
    Me.cmdConsultaVinculadasNegocio.UseVisualStyleBackColor = False
    '
    'mskcdFonteDestinacao
    '
    Me.mskcdFonteDestinacao.Alignment = SUControls.SUMaskAlignment.suRightJustify
    Me.mskcdFonteDestinacao.Caption = "Destinação de Recursos:"
    Me.mskcdFonteDestinacao.ConsiderNullAsZero = False
    Me.mskcdFonteDestinacao.ConsiderNumberAsString = True
    Me.mskcdFonteDestinacao.DescriptionLength = 52
    Me.mskcdFonteDestinacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdFonteDestinacao.HelpButton = True
    Me.mskcdFonteDestinacao.KeyPreview = True
    Me.mskcdFonteDestinacao.Location = New System.Drawing.Point(28, 16)
    Me.mskcdFonteDestinacao.MaxLength = 32767
    Me.mskcdFonteDestinacao.Name = "mskcdFonteDestinacao"
    Me.mskcdFonteDestinacao.Size = New System.Drawing.Size(851, 20)
    Me.mskcdFonteDestinacao.TabIndex = 15
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SuButtonBarButton1.AccessKey = "G"
    SuButtonBarButton1.Default = True
    SuButtonBarButton1.Text = "Grava"
    SuButtonBarButton2.AccessKey = "I"
    SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
    SuButtonBarButton2.Text = "Imprime"
    SuButtonBarButton3.AccessKey = "L"
    SuButtonBarButton3.CausesValidation = False
    SuButtonBarButton3.Default = True
    SuButtonBarButton3.Text = "Limpa"
    SuButtonBarButton4.AccessKey = "R"
    SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
    SuButtonBarButton4.Text = btnRelacionamentoAutomatico
    SuButtonBarButton5.AccessKey = "p"
    SuButtonBarButton5.CausesValidation = False
    SuButtonBarButton5.Picture = My.Resources.Resources.ShapeDownArrow
    SuButtonBarButton5.Text = btnRelacionamentoAutomatico2
    SuButtonBarButton6.AccessKey = "M"
    SuButtonBarButton6.CausesValidation = False
    SuButtonBarButton6.Enabled = False
    SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
    SuButtonBarButton6.Text = btnImportarCSV
    SuButtonBarButton7.AccessKey = "B"
    SuButtonBarButton7.CausesValidation = False
    SuButtonBarButton7.Picture = My.Resources.Resources.ConvertTableToText
    SuButtonBarButton7.Text = btnRelacionamentoBackup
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
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(987, 39)
    Me.sbbButtonBar.TabIndex = 0
    '
    'fraFiltro_000
    '
    Me.fraFiltro_000.BackColor = System.Drawing.SystemColors.Control
    Me.fraFiltro_000.Controls.Add(Me.chkApenasAtivas)
    Me.fraFiltro_000.Controls.Add(Me.chkFrcMovimento)
    Me.fraFiltro_000.Controls.Add(Me.cboDtBimestreReferencia)
    Me.fraFiltro_000.Controls.Add(Me.Label1)
    Me.fraFiltro_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraFiltro_000.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraFiltro_000.Location = New System.Drawing.Point(4, 40)
    Me.fraFiltro_000.Name = "fraFiltro_000"
    Me.fraFiltro_000.Size = New System.Drawing.Size(981, 49)
    Me.fraFiltro_000.TabIndex = 1
    Me.fraFiltro_000.TabStop = False
    Me.fraFiltro_000.Text = "Opções"
    '
    'chkApenasAtivas
    '
    Me.chkApenasAtivas.BackColor = System.Drawing.SystemColors.Control
    Me.chkApenasAtivas.Checked = True
    Me.chkApenasAtivas.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkApenasAtivas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkApenasAtivas.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkApenasAtivas.Location = New System.Drawing.Point(450, 22)
    Me.chkApenasAtivas.Name = "chkApenasAtivas"
    Me.chkApenasAtivas.Size = New System.Drawing.Size(200, 18)
    Me.chkApenasAtivas.TabIndex = 20
    Me.chkApenasAtivas.Text = "Somente Ativas"
    Me.chkApenasAtivas.UseVisualStyleBackColor = False
    '
    'chkFrcMovimento
    '
    Me.chkFrcMovimento.BackColor = System.Drawing.SystemColors.Control
    Me.chkFrcMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkFrcMovimento.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkFrcMovimento.Location = New System.Drawing.Point(17, 22)
    Me.chkFrcMovimento.Name = "chkFrcMovimento"
    Me.chkFrcMovimento.Size = New System.Drawing.Size(403, 18)
    Me.chkFrcMovimento.TabIndex = 3
    Me.chkFrcMovimento.Text = "Consultar Fontes de Recurso e Detalhamentos com movimentação no exercício"
    Me.chkFrcMovimento.UseVisualStyleBackColor = False
    '
    'cboDtBimestreReferencia
    '
    Me.cboDtBimestreReferencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboDtBimestreReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboDtBimestreReferencia.Location = New System.Drawing.Point(776, 20)
    Me.cboDtBimestreReferencia.Name = "cboDtBimestreReferencia"
    Me.cboDtBimestreReferencia.Size = New System.Drawing.Size(185, 21)
    Me.cboDtBimestreReferencia.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
    Me.cboDtBimestreReferencia.TabIndex = 2
    Me.cboDtBimestreReferencia.Visible = False
    '
    'Label1
    '
    Me.Label1.BackColor = System.Drawing.SystemColors.Control
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label1.Location = New System.Drawing.Point(723, 24)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(48, 17)
    Me.Label1.TabIndex = 19
    Me.Label1.Text = "Período:"
    Me.Label1.Visible = False
    '
    'ProgressBar
    '
    Me.ProgressBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignNone
    Me.ProgressBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ProgressBar.Location = New System.Drawing.Point(0, 595)
    Me.ProgressBar.Name = "ProgressBar"
    Me.ProgressBar.Size = New System.Drawing.Size(981, 14)
    Me.ProgressBar.TabIndex = 18
    '
    'ImageList1
    '
    Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
    Me.ImageList1.Images.SetKeyName(0, "SemPadrao.png")
    Me.ImageList1.Images.SetKeyName(1, "Padrao.png")
    Me.ImageList1.Images.SetKeyName(2, "Usuario.png")
    '
    'ShapeLegenda
    '
    Me.ShapeLegenda.BackColor = System.Drawing.SystemColors.InactiveCaption
    Me.ShapeLegenda.BackStyle = VBLibrary.VB6BackStyleConstants.vbOpaque
    Me.ShapeLegenda.Container = Me.fraLegendaTexto
    Me.ShapeLegenda.Height = 195.0!
    Me.ShapeLegenda.Left = 320.0!
    Me.ShapeLegenda.Name = "ShapeLegenda"
    Me.ShapeLegenda.Name6 = "ShapeLegenda"
    Me.ShapeLegenda.ParentForm = Me
    Me.ShapeLegenda.Top = 330.0!
    Me.ShapeLegenda.Width = 195.0!
    '
    'frmRelacionaFonteDestinacaoSICONFI
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(987, 609)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.TabPrincipal)
    Me.Controls.Add(Me.fraFiltro_000)
    Me.Controls.Add(Me.ProgressBar)
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(94, 236)
    Me.MaxButton = False
    Me.MinButton = False
    Me.MinimizeBox = False
    Me.Name = "frmRelacionaFonteDestinacaoSICONFI"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Relacionamento da Destinação de Recursos "
    CType(Me.TabPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
    Me.TabPrincipal.ResumeLayout(False)
    Me.TabPrincipal_TabPage0.ResumeLayout(False)
    Me.fraLegendaTexto.ResumeLayout(False)
    Me.GroupBox2.ResumeLayout(False)
    Me.fraLegenda.ResumeLayout(False)
    Me.fraLegenda.PerformLayout()
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.trgRelacionamentoEntidade, System.ComponentModel.ISupportInitialize).EndInit()
    Me.fraFiltroNaturezas.ResumeLayout(False)
    CType(Me.mskCdFonteRecursoSistema, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdCodigoAplicacao, System.ComponentModel.ISupportInitialize).EndInit()
    Me.TabPrincipal_TabPage1.ResumeLayout(False)
    CType(Me.trgRelecionamentosEfetuados, System.ComponentModel.ISupportInitialize).EndInit()
    Me.fraFiltroNaturezaNegocio.ResumeLayout(False)
    CType(Me.mskcdFonteDestinacao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.fraFiltro_000.ResumeLayout(False)
    CType(Me.ShapeLegenda, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

End Class

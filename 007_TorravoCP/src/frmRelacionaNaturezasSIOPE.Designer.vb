Partial Class frmRelacionaNaturezasSIOPE
    Inherits SUControls.SUForm

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacionaNaturezasSIOPE))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgRelacionamentoEntidade_M00 = New SUControls.SUMenu()
        Me.TabPrincipal = New SUControls.SUSSTab()
        Me.TabPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.fraLegendaTexto = New SUControls.SUFrame()
        Me.lblPossuiMovto = New SUControls.SULabel()
        Me.SuFrame2 = New SUControls.SUFrame()
        Me.lblRegistros = New SUControls.SULabel()
        Me.SuFrame1 = New SUControls.SUFrame()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.trgRelacionamentoEntidade = New SUControls.SUGrid()
        Me.fraNaturezaDespesa = New SUControls.SUFrame()
        Me.optRelacionamento_004 = New SUControls.SUOptionButton()
        Me.optRelacionamento_003 = New SUControls.SUOptionButton()
        Me.optRelacionamento_000 = New SUControls.SUOptionButton()
        Me.optRelacionamento_001 = New SUControls.SUOptionButton()
        Me.optRelacionamento_002 = New SUControls.SUOptionButton()
        Me.cmdBusca = New SUControls.SUCommandButton()
        Me.mskCdNaturezaSistema = New SUControls.SUMask()
        Me.TabPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.trgRelecionamentosEfetuados = New SUControls.SUGrid()
        Me.fraFiltroNaturezaNegocio = New SUControls.SUFrame()
        Me.cmdConsultaVinculadasNegocio = New SUControls.SUCommandButton()
        Me.mskcdNaturezaNegocio = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraFiltro_000 = New SUControls.SUFrame()
        Me.cboDtBimestreReferencia = New SUControls.SUComboBox()
        Me.cboTipoNatureza = New SUControls.SUComboBox()
        Me.lblDtBimestreReferencia = New SUControls.SULabel()
        Me.lblNivel = New SUControls.SULabel()
        Me.ProgressBar = New SUControls.SUProgressBar()
        Me.ImageList = New SUControls.SUImageList()
        Me.ImageList_Control = New System.Windows.Forms.ImageList(Me.components)
        Me.ShapeLegenda = New SUControls.SUShape()
        CType(Me.TabPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPrincipal.SuspendLayout()
        Me.TabPrincipal_TabPage0.SuspendLayout()
        Me.fraLegendaTexto.SuspendLayout()
        Me.SuFrame2.SuspendLayout()
        Me.SuFrame1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgRelacionamentoEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraNaturezaDespesa.SuspendLayout()
        CType(Me.mskCdNaturezaSistema, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPrincipal_TabPage1.SuspendLayout()
        CType(Me.trgRelecionamentosEfetuados, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFiltroNaturezaNegocio.SuspendLayout()
        CType(Me.mskcdNaturezaNegocio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFiltro_000.SuspendLayout()
        CType(Me.ImageList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ShapeLegenda, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgRelacionamentoEntidade_M00
        '
        Me.trgRelacionamentoEntidade_M00.Name = "trgRelacionamentoEntidade_M00"
        Me.trgRelacionamentoEntidade_M00.Size = New System.Drawing.Size(32, 19)
        Me.trgRelacionamentoEntidade_M00.Text = "Consultar Natureza "
        '
        'TabPrincipal
        '
        Me.TabPrincipal.Controls.Add(Me.TabPrincipal_TabPage0)
        Me.TabPrincipal.Controls.Add(Me.TabPrincipal_TabPage1)
        Me.TabPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPrincipal.ItemSize = New System.Drawing.Size(62, 20)
        Me.TabPrincipal.Location = New System.Drawing.Point(1, 75)
        Me.TabPrincipal.Multiline = True
        Me.TabPrincipal.Name = "TabPrincipal"
        Me.TabPrincipal.SelectedIndex = 0
        Me.TabPrincipal.ShowToolTips = True
        Me.TabPrincipal.Size = New System.Drawing.Size(985, 437)
        Me.TabPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabPrincipal.Tab = CType(0, Short)
        Me.TabPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.TabPrincipal.TabIndex = 12
        Me.TabPrincipal.TabMaxWidth = 0.0!
        Me.TabPrincipal.TabStop = False
        '
        'TabPrincipal_TabPage0
        '
        Me.TabPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.TabPrincipal_TabPage0.Controls.Add(Me.fraLegendaTexto)
        Me.TabPrincipal_TabPage0.Controls.Add(Me.SuFrame2)
        Me.TabPrincipal_TabPage0.Controls.Add(Me.SuFrame1)
        Me.TabPrincipal_TabPage0.Controls.Add(Me.trgRelacionamentoEntidade)
        Me.TabPrincipal_TabPage0.Controls.Add(Me.fraNaturezaDespesa)
        Me.TabPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPrincipal_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.TabPrincipal_TabPage0.Name = "TabPrincipal_TabPage0"
        Me.TabPrincipal_TabPage0.Size = New System.Drawing.Size(977, 409)
        Me.TabPrincipal_TabPage0.TabIndex = 0
        Me.TabPrincipal_TabPage0.Text = "Relacionamento"
        '
        'fraLegendaTexto
        '
        Me.fraLegendaTexto.BackColor = System.Drawing.SystemColors.Control
        Me.fraLegendaTexto.Controls.Add(Me.lblPossuiMovto)
        Me.fraLegendaTexto.Location = New System.Drawing.Point(489, 366)
        Me.fraLegendaTexto.Name = "fraLegendaTexto"
        Me.fraLegendaTexto.Size = New System.Drawing.Size(254, 40)
        Me.fraLegendaTexto.TabIndex = 23
        Me.fraLegendaTexto.TabStop = False
        Me.fraLegendaTexto.Visible = False
        '
        'lblPossuiMovto
        '
        Me.lblPossuiMovto.BackColor = System.Drawing.SystemColors.Control
        Me.lblPossuiMovto.ForeColor = System.Drawing.Color.Black
        Me.lblPossuiMovto.Location = New System.Drawing.Point(36, 16)
        Me.lblPossuiMovto.Name = "lblPossuiMovto"
        Me.lblPossuiMovto.Size = New System.Drawing.Size(207, 13)
        Me.lblPossuiMovto.TabIndex = 0
        Me.lblPossuiMovto.Text = "Possui movimentação em mês bloqueado"
        '
        'SuFrame2
        '
        Me.SuFrame2.BackColor = System.Drawing.SystemColors.Control
        Me.SuFrame2.Controls.Add(Me.lblRegistros)
        Me.SuFrame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuFrame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuFrame2.Location = New System.Drawing.Point(749, 366)
        Me.SuFrame2.Name = "SuFrame2"
        Me.SuFrame2.Size = New System.Drawing.Size(221, 40)
        Me.SuFrame2.TabIndex = 21
        Me.SuFrame2.TabStop = False
        Me.SuFrame2.Text = "Total"
        '
        'lblRegistros
        '
        Me.lblRegistros.BackColor = System.Drawing.SystemColors.Control
        Me.lblRegistros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegistros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRegistros.Location = New System.Drawing.Point(6, 16)
        Me.lblRegistros.Name = "lblRegistros"
        Me.lblRegistros.Size = New System.Drawing.Size(208, 13)
        Me.lblRegistros.TabIndex = 20
        Me.lblRegistros.Text = "Label1"
        Me.lblRegistros.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuFrame1
        '
        Me.SuFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.SuFrame1.Controls.Add(Me.Label3)
        Me.SuFrame1.Controls.Add(Me.Label2)
        Me.SuFrame1.Controls.Add(Me.PictureBox2)
        Me.SuFrame1.Controls.Add(Me.PictureBox1)
        Me.SuFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuFrame1.Location = New System.Drawing.Point(3, 366)
        Me.SuFrame1.Name = "SuFrame1"
        Me.SuFrame1.Size = New System.Drawing.Size(480, 40)
        Me.SuFrame1.TabIndex = 20
        Me.SuFrame1.TabStop = False
        Me.SuFrame1.Text = "Legenda"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(280, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(188, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Relacionamento Alterado pelo Usuário"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(42, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(172, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = btnRelacionamentoAutomatico
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(251, 12)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(1)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Padding = New System.Windows.Forms.Padding(1, 1, 0, 0)
        Me.PictureBox2.Size = New System.Drawing.Size(25, 23)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(13, 12)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Padding = New System.Windows.Forms.Padding(1, 1, 0, 0)
        Me.PictureBox1.Size = New System.Drawing.Size(25, 23)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'trgRelacionamentoEntidade
        '
        Me.trgRelacionamentoEntidade.AutoRedraw = True
        Me.trgRelacionamentoEntidade.Editable = True
        Me.trgRelacionamentoEntidade.FillStyle = CType(0, Short)
        Me.trgRelacionamentoEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRelacionamentoEntidade.HasPopUpMenu = True
        Me.trgRelacionamentoEntidade.Header = "Receitas da Entidade x Natureza de Receita"
        Me.trgRelacionamentoEntidade.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Vertical
        SuGridColumn1.VListStyle = SUControls.SUVListStyle.Dropdown
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Editable = True
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Vertical
        SuGridColumn2.VListStyle = SUControls.SUVListStyle.Dropdown
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.trgRelacionamentoEntidade.Layouts.Add(SuGridLayout1)
        Me.trgRelacionamentoEntidade.Location = New System.Drawing.Point(3, 63)
        Me.trgRelacionamentoEntidade.Menus.Add(Me.trgRelacionamentoEntidade_M00)
        Me.trgRelacionamentoEntidade.Name = "trgRelacionamentoEntidade"
        Me.trgRelacionamentoEntidade.Size = New System.Drawing.Size(969, 301)
        Me.trgRelacionamentoEntidade.TabIndex = 7
        Me.trgRelacionamentoEntidade.UserLayout = False
        '
        'fraNaturezaDespesa
        '
        Me.fraNaturezaDespesa.BackColor = System.Drawing.SystemColors.Control
        Me.fraNaturezaDespesa.Controls.Add(Me.optRelacionamento_004)
        Me.fraNaturezaDespesa.Controls.Add(Me.optRelacionamento_003)
        Me.fraNaturezaDespesa.Controls.Add(Me.optRelacionamento_000)
        Me.fraNaturezaDespesa.Controls.Add(Me.optRelacionamento_001)
        Me.fraNaturezaDespesa.Controls.Add(Me.optRelacionamento_002)
        Me.fraNaturezaDespesa.Controls.Add(Me.cmdBusca)
        Me.fraNaturezaDespesa.Controls.Add(Me.mskCdNaturezaSistema)
        Me.fraNaturezaDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNaturezaDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNaturezaDespesa.Location = New System.Drawing.Point(3, 4)
        Me.fraNaturezaDespesa.Name = "fraNaturezaDespesa"
        Me.fraNaturezaDespesa.Size = New System.Drawing.Size(969, 73)
        Me.fraNaturezaDespesa.TabIndex = 0
        Me.fraNaturezaDespesa.TabStop = False
        Me.fraNaturezaDespesa.Text = "Filtro das Naturezas da Entidade"
        '
        'optRelacionamento_004
        '
        Me.optRelacionamento_004.BackColor = System.Drawing.SystemColors.Control
        Me.optRelacionamento_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelacionamento_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelacionamento_004.Location = New System.Drawing.Point(565, 14)
        Me.optRelacionamento_004.Name = "optRelacionamento_004"
        Me.optRelacionamento_004.Size = New System.Drawing.Size(224, 21)
        Me.optRelacionamento_004.TabIndex = 4
        Me.optRelacionamento_004.TabStop = True
        Me.optRelacionamento_004.Text = "Relacionamentos Alterados pelo Usuário"
        Me.optRelacionamento_004.UseVisualStyleBackColor = False
        '
        'optRelacionamento_003
        '
        Me.optRelacionamento_003.BackColor = System.Drawing.SystemColors.Control
        Me.optRelacionamento_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelacionamento_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelacionamento_003.Location = New System.Drawing.Point(349, 14)
        Me.optRelacionamento_003.Name = "optRelacionamento_003"
        Me.optRelacionamento_003.Size = New System.Drawing.Size(224, 21)
        Me.optRelacionamento_003.TabIndex = 3
        Me.optRelacionamento_003.TabStop = True
        Me.optRelacionamento_003.Text = btnRelacionamentoAutomatico
        Me.optRelacionamento_003.UseVisualStyleBackColor = False
        '
        'optRelacionamento_000
        '
        Me.optRelacionamento_000.BackColor = System.Drawing.SystemColors.Control
        Me.optRelacionamento_000.Checked = True
        Me.optRelacionamento_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelacionamento_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelacionamento_000.Location = New System.Drawing.Point(8, 14)
        Me.optRelacionamento_000.Name = "optRelacionamento_000"
        Me.optRelacionamento_000.Size = New System.Drawing.Size(63, 21)
        Me.optRelacionamento_000.TabIndex = 0
        Me.optRelacionamento_000.TabStop = True
        Me.optRelacionamento_000.Text = "Todas"
        Me.optRelacionamento_000.UseVisualStyleBackColor = False
        '
        'optRelacionamento_001
        '
        Me.optRelacionamento_001.BackColor = System.Drawing.SystemColors.Control
        Me.optRelacionamento_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelacionamento_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelacionamento_001.Location = New System.Drawing.Point(96, 15)
        Me.optRelacionamento_001.Name = "optRelacionamento_001"
        Me.optRelacionamento_001.Size = New System.Drawing.Size(103, 21)
        Me.optRelacionamento_001.TabIndex = 1
        Me.optRelacionamento_001.TabStop = True
        Me.optRelacionamento_001.Text = " Relacionadas"
        Me.optRelacionamento_001.UseVisualStyleBackColor = False
        '
        'optRelacionamento_002
        '
        Me.optRelacionamento_002.BackColor = System.Drawing.SystemColors.Control
        Me.optRelacionamento_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelacionamento_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelacionamento_002.Location = New System.Drawing.Point(208, 14)
        Me.optRelacionamento_002.Name = "optRelacionamento_002"
        Me.optRelacionamento_002.Size = New System.Drawing.Size(135, 21)
        Me.optRelacionamento_002.TabIndex = 2
        Me.optRelacionamento_002.TabStop = True
        Me.optRelacionamento_002.Text = "Não Relacionadas"
        Me.optRelacionamento_002.UseVisualStyleBackColor = False
        '
        'cmdBusca
        '
        Me.cmdBusca.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBusca.Location = New System.Drawing.Point(888, 31)
        Me.cmdBusca.Name = "cmdBusca"
        Me.cmdBusca.Size = New System.Drawing.Size(75, 23)
        Me.cmdBusca.TabIndex = 6
        Me.cmdBusca.Text = "&Consultar"
        Me.cmdBusca.UseVisualStyleBackColor = False
        '
        'mskCdNaturezaSistema
        '
        Me.mskCdNaturezaSistema.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdNaturezaSistema.Caption = "Natureza da Entidade:"
        Me.mskCdNaturezaSistema.ConsiderNullAsZero = False
        Me.mskCdNaturezaSistema.ConsiderNumberAsString = True
        Me.mskCdNaturezaSistema.DescriptionLength = 49
        Me.mskCdNaturezaSistema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdNaturezaSistema.HelpButton = True
        Me.mskCdNaturezaSistema.KeyPreview = True
        Me.mskCdNaturezaSistema.Location = New System.Drawing.Point(8, 35)
        Me.mskCdNaturezaSistema.MaxLength = 32767
        Me.mskCdNaturezaSistema.Name = "mskCdNaturezaSistema"
        Me.mskCdNaturezaSistema.Size = New System.Drawing.Size(839, 20)
        Me.mskCdNaturezaSistema.TabIndex = 5
        '
        'TabPrincipal_TabPage1
        '
        Me.TabPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPrincipal_TabPage1.Controls.Add(Me.trgRelecionamentosEfetuados)
        Me.TabPrincipal_TabPage1.Controls.Add(Me.fraFiltroNaturezaNegocio)
        Me.TabPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPrincipal_TabPage1.Name = "TabPrincipal_TabPage1"
        Me.TabPrincipal_TabPage1.Size = New System.Drawing.Size(977, 409)
        Me.TabPrincipal_TabPage1.TabIndex = 1
        Me.TabPrincipal_TabPage1.Text = "Consulta Relacionamentos Efetivados"
        '
        'trgRelecionamentosEfetuados
        '
        Me.trgRelecionamentosEfetuados.AutoRedraw = True
        Me.trgRelecionamentosEfetuados.Editable = True
        Me.trgRelecionamentosEfetuados.FillStyle = CType(0, Short)
        Me.trgRelecionamentosEfetuados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRelecionamentosEfetuados.Header = "Receitas da Entidade"
        Me.trgRelecionamentosEfetuados.KeyPreview = True
        SuGridColumn3.Editable = True
        SuGridColumn3.Mask = "&&&&&"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Vertical
        SuGridColumn3.VListStyle = SUControls.SUVListStyle.Dropdown
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Editable = True
        SuGridColumn4.Mask = "&&&&&"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Vertical
        SuGridColumn4.VListStyle = SUControls.SUVListStyle.Dropdown
        SuGridColumn4.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn3)
        SuGridLayout2.Columns.Add(SuGridColumn4)
        Me.trgRelecionamentosEfetuados.Layouts.Add(SuGridLayout2)
        Me.trgRelecionamentosEfetuados.Location = New System.Drawing.Point(3, 53)
        Me.trgRelecionamentosEfetuados.Name = "trgRelecionamentosEfetuados"
        Me.trgRelecionamentosEfetuados.Size = New System.Drawing.Size(969, 409)
        Me.trgRelecionamentosEfetuados.TabIndex = 11
        Me.trgRelecionamentosEfetuados.UserLayout = False
        '
        'fraFiltroNaturezaNegocio
        '
        Me.fraFiltroNaturezaNegocio.BackColor = System.Drawing.SystemColors.Control
        Me.fraFiltroNaturezaNegocio.Controls.Add(Me.cmdConsultaVinculadasNegocio)
        Me.fraFiltroNaturezaNegocio.Controls.Add(Me.mskcdNaturezaNegocio)
        Me.fraFiltroNaturezaNegocio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFiltroNaturezaNegocio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFiltroNaturezaNegocio.Location = New System.Drawing.Point(3, 3)
        Me.fraFiltroNaturezaNegocio.Name = "fraFiltroNaturezaNegocio"
        Me.fraFiltroNaturezaNegocio.Size = New System.Drawing.Size(969, 44)
        Me.fraFiltroNaturezaNegocio.TabIndex = 9
        Me.fraFiltroNaturezaNegocio.TabStop = False
        Me.fraFiltroNaturezaNegocio.Text = "Receitas da Entidade relacionadas a partir de Natureza de Receita do SIOPE"
        '
        'cmdConsultaVinculadasNegocio
        '
        Me.cmdConsultaVinculadasNegocio.BackColor = System.Drawing.SystemColors.Control
        Me.cmdConsultaVinculadasNegocio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaVinculadasNegocio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdConsultaVinculadasNegocio.Location = New System.Drawing.Point(888, 16)
        Me.cmdConsultaVinculadasNegocio.Name = "cmdConsultaVinculadasNegocio"
        Me.cmdConsultaVinculadasNegocio.Size = New System.Drawing.Size(75, 23)
        Me.cmdConsultaVinculadasNegocio.TabIndex = 10
        Me.cmdConsultaVinculadasNegocio.Text = "Consult&ar"
        Me.cmdConsultaVinculadasNegocio.UseVisualStyleBackColor = False
        '
        'mskcdNaturezaNegocio
        '
        Me.mskcdNaturezaNegocio.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdNaturezaNegocio.Caption = "Natureza da Receita SIOPE:"
        Me.mskcdNaturezaNegocio.ConsiderNullAsZero = False
        Me.mskcdNaturezaNegocio.ConsiderNumberAsString = True
        Me.mskcdNaturezaNegocio.DescriptionLength = 52
        Me.mskcdNaturezaNegocio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNaturezaNegocio.HelpButton = True
        Me.mskcdNaturezaNegocio.KeyPreview = True
        Me.mskcdNaturezaNegocio.Location = New System.Drawing.Point(40, 16)
        Me.mskcdNaturezaNegocio.MaxLength = 32767
        Me.mskcdNaturezaNegocio.Name = "mskcdNaturezaNegocio"
        Me.mskcdNaturezaNegocio.Size = New System.Drawing.Size(839, 20)
        Me.mskcdNaturezaNegocio.TabIndex = 9
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, Short)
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
        SuButtonBarButton6.AccessKey = "R"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton6.Text = btnRelacionamentoAutomatico
        SuButtonBarButton7.AccessKey = "P"
        SuButtonBarButton7.CausesValidation = False
        SuButtonBarButton7.Picture = My.Resources.ShapeDownArrow
        SuButtonBarButton7.Text = btnRelacionamentoAutomatico2
        SuButtonBarButton4.AccessKey = "I"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Enabled = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = btnImportarRelacionamento
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(987, 30)
        Me.sbbButtonBar.TabIndex = 8
        '
        'fraFiltro_000
        '
        Me.fraFiltro_000.BackColor = System.Drawing.SystemColors.Control
        Me.fraFiltro_000.Controls.Add(Me.cboDtBimestreReferencia)
        Me.fraFiltro_000.Controls.Add(Me.cboTipoNatureza)
        Me.fraFiltro_000.Controls.Add(Me.lblDtBimestreReferencia)
        Me.fraFiltro_000.Controls.Add(Me.lblNivel)
        Me.fraFiltro_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFiltro_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFiltro_000.Location = New System.Drawing.Point(1, 33)
        Me.fraFiltro_000.Name = "fraFiltro_000"
        Me.fraFiltro_000.Size = New System.Drawing.Size(984, 42)
        Me.fraFiltro_000.TabIndex = 0
        Me.fraFiltro_000.TabStop = False
        Me.fraFiltro_000.Text = "Opções"
        '
        'cboDtBimestreReferencia
        '
        Me.cboDtBimestreReferencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDtBimestreReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDtBimestreReferencia.Location = New System.Drawing.Point(412, 13)
        Me.cboDtBimestreReferencia.Name = "cboDtBimestreReferencia"
        Me.cboDtBimestreReferencia.Size = New System.Drawing.Size(185, 21)
        Me.cboDtBimestreReferencia.Style = CType(2, Short)
        Me.cboDtBimestreReferencia.TabIndex = 1
        '
        'cboTipoNatureza
        '
        Me.cboTipoNatureza.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoNatureza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoNatureza.Location = New System.Drawing.Point(48, 14)
        Me.cboTipoNatureza.Name = "cboTipoNatureza"
        Me.cboTipoNatureza.Size = New System.Drawing.Size(185, 21)
        Me.cboTipoNatureza.Style = CType(2, Short)
        Me.cboTipoNatureza.TabIndex = 0
        '
        'lblDtBimestreReferencia
        '
        Me.lblDtBimestreReferencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtBimestreReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtBimestreReferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtBimestreReferencia.Location = New System.Drawing.Point(360, 17)
        Me.lblDtBimestreReferencia.Name = "lblDtBimestreReferencia"
        Me.lblDtBimestreReferencia.Size = New System.Drawing.Size(48, 17)
        Me.lblDtBimestreReferencia.TabIndex = 17
        Me.lblDtBimestreReferencia.Text = "Período:"
        '
        'lblNivel
        '
        Me.lblNivel.BackColor = System.Drawing.SystemColors.Control
        Me.lblNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNivel.Location = New System.Drawing.Point(16, 17)
        Me.lblNivel.Name = "lblNivel"
        Me.lblNivel.Size = New System.Drawing.Size(31, 17)
        Me.lblNivel.TabIndex = 16
        Me.lblNivel.Text = "Tipo:"
        '
        'ProgressBar
        '
        Me.ProgressBar.Align = CType(0, Short)
        Me.ProgressBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProgressBar.Location = New System.Drawing.Point(1, 513)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(984, 17)
        Me.ProgressBar.TabIndex = 18
        '
        'ImageList
        '
        Me.ImageList.ImageList = Me.ImageList_Control
        Me.ImageList.MaskColor = System.Drawing.Color.Magenta
        Me.ImageList.Name = "ImageList"
        Me.ImageList.Name6 = "ImageList"
        Me.ImageList.ParentForm = Nothing
        '
        'ImageList_Control
        '
        Me.ImageList_Control.ImageStream = CType(resources.GetObject("ImageList_Control.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_Control.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_Control.Images.SetKeyName(0, "SemPadrao.png")
        Me.ImageList_Control.Images.SetKeyName(1, "Padrao.png")
        Me.ImageList_Control.Images.SetKeyName(2, "Usuario.png")
        '
        'ShapeLegenda
        '
        Me.ShapeLegenda.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.ShapeLegenda.BackStyle = CType(1, Short)
        Me.ShapeLegenda.Container = Me.fraLegendaTexto
        Me.ShapeLegenda.Height = 195.0!
        Me.ShapeLegenda.Left = 230.0!
        Me.ShapeLegenda.Name = "ShapeLegenda"
        Me.ShapeLegenda.Name6 = "ShapeLegenda"
        Me.ShapeLegenda.ParentForm = Me
        Me.ShapeLegenda.Top = 240.0!
        Me.ShapeLegenda.Width = 195.0!
        '
        'frmRelacionaNaturezasSIOPE
        '
        Me.BorderStyle = CType(1, Short)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(987, 533)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.TabPrincipal)
        Me.Controls.Add(Me.fraFiltro_000)
        Me.Controls.Add(Me.ProgressBar)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(142, 164)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmRelacionaNaturezasSIOPE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relacionamento das Naturezas de Receitas e Despesas do SIOPE com a Entidade"
        CType(Me.TabPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPrincipal.ResumeLayout(False)
        Me.TabPrincipal_TabPage0.ResumeLayout(False)
        Me.fraLegendaTexto.ResumeLayout(False)
        Me.SuFrame2.ResumeLayout(False)
        Me.SuFrame1.ResumeLayout(False)
        Me.SuFrame1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgRelacionamentoEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraNaturezaDespesa.ResumeLayout(False)
        CType(Me.mskCdNaturezaSistema, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.trgRelecionamentosEfetuados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFiltroNaturezaNegocio.ResumeLayout(False)
        CType(Me.mskcdNaturezaNegocio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFiltro_000.ResumeLayout(False)
        CType(Me.ImageList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ShapeLegenda, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

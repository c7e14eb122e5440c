Partial Class asGrid
    Inherits SUControls.SUUserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(asGrid))
        Me.trgDados = New SUControls.SUGrid()
        Me.timPaginacao = New SUControls.SUTimer(Me.components)
        Me.cmsPrincipal = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuClassificacaoCrescente = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClassificacaoDescrescente = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeparador = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSair = New System.Windows.Forms.ToolStripMenuItem()
        Me.fraBottom = New SUControls.SUFrameNoBorder()
        Me.fraNavegacao = New SUControls.SUFrameNoBorder()
        Me.fraTotalRegistros = New SUControls.SUFrameNoBorder()
        Me.lblTotalRegistros = New SUControls.SULabel()
        Me.fraBotoes = New SUControls.SUFrameNoBorder()
        Me.ofbUltimo = New SUControls.SUFocusButton()
        Me.ofbProximo = New SUControls.SUFocusButton()
        Me.fraPaginacao = New SUControls.SUFrameNoBorder()
        Me.lblNumeroPaginas = New SUControls.SULabel()
        Me.lblDe = New SUControls.SULabel()
        Me.mskPagina = New SUControls.SUMask()
        Me.ofbAnterior = New SUControls.SUFocusButton()
        Me.ofbPrimeiro = New SUControls.SUFocusButton()
        Me.fraTotalItens = New SUControls.SUFrameNoBorder()
        Me.lblTotal = New SUControls.SULabel()
        Me.lblValorTotal = New SUControls.SULabel()
        Me.fraTop = New SUControls.SUFrameNoBorder()
        Me.fraFiltro = New SUControls.SUFrameNoBorder()
        Me.picTipoCampo = New SUControls.SUPictureBox()
        Me.cboOperador = New SUControls.SUComboBox()
        Me.cboCampos = New SUControls.SUComboBox()
        Me.ofbLimpaFiltro = New SUControls.SUFocusButton()
        Me.mskFiltro = New SUControls.SUMask()
        Me.ofbOcultaFiltro = New SUControls.SUFocusButton()
        Me.fraExibeFiltro = New SUControls.SUFrameNoBorder()
        Me.lblExibeFiltro = New SUControls.SULabel()
        Me.ofbExibeFiltro = New SUControls.SUFocusButton()
        CType(Me.trgDados, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsPrincipal.SuspendLayout()
        Me.fraBottom.SuspendLayout()
        Me.fraNavegacao.SuspendLayout()
        Me.fraTotalRegistros.SuspendLayout()
        Me.fraBotoes.SuspendLayout()
        Me.fraPaginacao.SuspendLayout()
        CType(Me.mskPagina, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTotalItens.SuspendLayout()
        Me.fraTop.SuspendLayout()
        Me.fraFiltro.SuspendLayout()
        CType(Me.picTipoCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskFiltro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraExibeFiltro.SuspendLayout()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgDados
        '
        Me.trgDados.AutoRedraw = True
        Me.trgDados.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trgDados.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDados.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = SUControls.SUGridListStyle.ExternalList
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Editable = True
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = SUControls.SUGridListStyle.ExternalList
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.trgDados.Layouts.Add(SUGridLayout1)
        Me.trgDados.Location = New System.Drawing.Point(0, 43)
        Me.trgDados.Name = "trgDados"
        Me.trgDados.RemoveEmptyRowOnExit = True
        Me.trgDados.Size = New System.Drawing.Size(730, 197)
        Me.trgDados.TabIndex = 1
        Me.trgDados.UserLayout = False
        '
        'timPaginacao
        '
        Me.timPaginacao.Enabled = False
        Me.timPaginacao.Interval = 200
        Me.timPaginacao.Name6 = "timPaginacao"
        Me.timPaginacao.ParentForm = Nothing
        '
        'cmsPrincipal
        '
        Me.cmsPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuClassificacaoCrescente, Me.mnuClassificacaoDescrescente, Me.mnuSeparador, Me.mnuSair})
        Me.cmsPrincipal.Name = "cmsPrincipal"
        Me.cmsPrincipal.Size = New System.Drawing.Size(215, 76)
        '
        'mnuClassificacaoCrescente
        '
        Me.mnuClassificacaoCrescente.Image = My.Resources.imgClassificacaoCrescente
        Me.mnuClassificacaoCrescente.Name = "mnuClassificacaoCrescente"
        Me.mnuClassificacaoCrescente.Size = New System.Drawing.Size(214, 22)
        Me.mnuClassificacaoCrescente.Text = "Classificação Crescente"
        '
        'mnuClassificacaoDescrescente
        '
        Me.mnuClassificacaoDescrescente.Image = My.Resources.imgClassificacaoDecrescente
        Me.mnuClassificacaoDescrescente.Name = "mnuClassificacaoDescrescente"
        Me.mnuClassificacaoDescrescente.Size = New System.Drawing.Size(214, 22)
        Me.mnuClassificacaoDescrescente.Text = "Classificação Descrescente"
        '
        'mnuSeparador
        '
        Me.mnuSeparador.Name = "mnuSeparador"
        Me.mnuSeparador.Size = New System.Drawing.Size(211, 6)
        '
        'mnuSair
        '
        Me.mnuSair.Image = My.Resources.imgFechaMenu
        Me.mnuSair.Name = "mnuSair"
        Me.mnuSair.Size = New System.Drawing.Size(214, 22)
        Me.mnuSair.Text = "Sair"
        '
        'fraBottom
        '
        Me.fraBottom.AutoSize = True
        Me.fraBottom.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.fraBottom.BackColor = System.Drawing.Color.Transparent
        Me.fraBottom.Controls.Add(Me.fraNavegacao)
        Me.fraBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.fraBottom.Location = New System.Drawing.Point(0, 240)
        Me.fraBottom.Name = "fraBottom"
        Me.fraBottom.Padding = New System.Windows.Forms.Padding(1)
        Me.fraBottom.Size = New System.Drawing.Size(730, 22)
        Me.fraBottom.TabIndex = 2
        '
        'fraNavegacao
        '
        Me.fraNavegacao.Appearance = VBLibrary.VB6AppearanceConstants.vb2D
        Me.fraNavegacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraNavegacao.Controls.Add(Me.fraTotalRegistros)
        Me.fraNavegacao.Controls.Add(Me.fraBotoes)
        Me.fraNavegacao.Controls.Add(Me.fraTotalItens)
        Me.fraNavegacao.Dock = System.Windows.Forms.DockStyle.Top
        Me.fraNavegacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNavegacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNavegacao.Location = New System.Drawing.Point(1, 1)
        Me.fraNavegacao.Name = "fraNavegacao"
        Me.fraNavegacao.Size = New System.Drawing.Size(728, 20)
        Me.fraNavegacao.TabIndex = 21
        '
        'fraTotalRegistros
        '
        Me.fraTotalRegistros.AutoSize = True
        Me.fraTotalRegistros.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.fraTotalRegistros.Controls.Add(Me.lblTotalRegistros)
        Me.fraTotalRegistros.Dock = System.Windows.Forms.DockStyle.Left
        Me.fraTotalRegistros.Location = New System.Drawing.Point(149, 0)
        Me.fraTotalRegistros.Name = "fraTotalRegistros"
        Me.fraTotalRegistros.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.fraTotalRegistros.Size = New System.Drawing.Size(60, 20)
        Me.fraTotalRegistros.TabIndex = 25
        '
        'lblTotalRegistros
        '
        Me.lblTotalRegistros.AutoSize = True
        Me.lblTotalRegistros.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalRegistros.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTotalRegistros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalRegistros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalRegistros.Location = New System.Drawing.Point(0, 3)
        Me.lblTotalRegistros.Name = "lblTotalRegistros"
        Me.lblTotalRegistros.Size = New System.Drawing.Size(60, 13)
        Me.lblTotalRegistros.TabIndex = 28
        Me.lblTotalRegistros.Text = "0 Registros"
        '
        'fraBotoes
        '
        Me.fraBotoes.AutoSize = True
        Me.fraBotoes.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.fraBotoes.BackColor = System.Drawing.SystemColors.Control
        Me.fraBotoes.Controls.Add(Me.ofbUltimo)
        Me.fraBotoes.Controls.Add(Me.ofbProximo)
        Me.fraBotoes.Controls.Add(Me.fraPaginacao)
        Me.fraBotoes.Controls.Add(Me.mskPagina)
        Me.fraBotoes.Controls.Add(Me.ofbAnterior)
        Me.fraBotoes.Controls.Add(Me.ofbPrimeiro)
        Me.fraBotoes.Dock = System.Windows.Forms.DockStyle.Left
        Me.fraBotoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBotoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBotoes.Location = New System.Drawing.Point(0, 0)
        Me.fraBotoes.Name = "fraBotoes"
        Me.fraBotoes.Size = New System.Drawing.Size(149, 20)
        Me.fraBotoes.TabIndex = 19
        '
        'ofbUltimo
        '
        Me.ofbUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbUltimo.DisabledPicture = My.Resources.imgUltimoDesabilitado
        Me.ofbUltimo.Dock = System.Windows.Forms.DockStyle.Left
        Me.ofbUltimo.Enabled = False
        Me.ofbUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbUltimo.Image = My.Resources.imgUltimo
        Me.ofbUltimo.Location = New System.Drawing.Point(131, 0)
        Me.ofbUltimo.Name = "ofbUltimo"
        Me.ofbUltimo.Picture = My.Resources.imgUltimo
        Me.ofbUltimo.Size = New System.Drawing.Size(18, 20)
        Me.ofbUltimo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbUltimo.TabIndex = 12
        Me.ofbUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ofbUltimo.UseVisualStyleBackColor = False
        '
        'ofbProximo
        '
        Me.ofbProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbProximo.DisabledPicture = My.Resources.imgProximoDesabilitado
        Me.ofbProximo.Dock = System.Windows.Forms.DockStyle.Left
        Me.ofbProximo.Enabled = False
        Me.ofbProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbProximo.Image = My.Resources.imgProximo
        Me.ofbProximo.Location = New System.Drawing.Point(113, 0)
        Me.ofbProximo.Name = "ofbProximo"
        Me.ofbProximo.Picture = My.Resources.imgProximo
        Me.ofbProximo.Size = New System.Drawing.Size(18, 20)
        Me.ofbProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbProximo.TabIndex = 11
        Me.ofbProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ofbProximo.UseVisualStyleBackColor = False
        '
        'fraPaginacao
        '
        Me.fraPaginacao.AutoSize = True
        Me.fraPaginacao.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.fraPaginacao.Controls.Add(Me.lblNumeroPaginas)
        Me.fraPaginacao.Controls.Add(Me.lblDe)
        Me.fraPaginacao.Dock = System.Windows.Forms.DockStyle.Left
        Me.fraPaginacao.Location = New System.Drawing.Point(69, 0)
        Me.fraPaginacao.Name = "fraPaginacao"
        Me.fraPaginacao.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.fraPaginacao.Size = New System.Drawing.Size(44, 20)
        Me.fraPaginacao.TabIndex = 25
        '
        'lblNumeroPaginas
        '
        Me.lblNumeroPaginas.BackColor = System.Drawing.SystemColors.Control
        Me.lblNumeroPaginas.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblNumeroPaginas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumeroPaginas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumeroPaginas.Location = New System.Drawing.Point(19, 3)
        Me.lblNumeroPaginas.Name = "lblNumeroPaginas"
        Me.lblNumeroPaginas.Size = New System.Drawing.Size(25, 17)
        Me.lblNumeroPaginas.TabIndex = 23
        Me.lblNumeroPaginas.Text = "99999"
        '
        'lblDe
        '
        Me.lblDe.BackColor = System.Drawing.SystemColors.Control
        Me.lblDe.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDe.Location = New System.Drawing.Point(0, 3)
        Me.lblDe.Name = "lblDe"
        Me.lblDe.Size = New System.Drawing.Size(19, 17)
        Me.lblDe.TabIndex = 22
        Me.lblDe.Text = "de"
        '
        'mskPagina
        '
        Me.mskPagina.Align = VBLibrary.VBRUN.AlignConstants.vbAlignLeft
        Me.mskPagina.ConsiderNullAsZero = False
        Me.mskPagina.DataType = SUControls.SUMaskDataType.uscNumeric
        Me.mskPagina.Dock = System.Windows.Forms.DockStyle.Left
        Me.mskPagina.Enabled = False
        Me.mskPagina.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPagina.KeyPreview = True
        Me.mskPagina.Location = New System.Drawing.Point(36, 0)
        Me.mskPagina.Mask = "#####0"
        Me.mskPagina.Name = "mskPagina"
        Me.mskPagina.Size = New System.Drawing.Size(33, 20)
        Me.mskPagina.TabIndex = 10
        '
        'ofbAnterior
        '
        Me.ofbAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbAnterior.DisabledPicture = My.Resources.imgAnteriorDesabilitado
        Me.ofbAnterior.Dock = System.Windows.Forms.DockStyle.Left
        Me.ofbAnterior.Enabled = False
        Me.ofbAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbAnterior.Image = My.Resources.imgAnterior
        Me.ofbAnterior.Location = New System.Drawing.Point(18, 0)
        Me.ofbAnterior.Name = "ofbAnterior"
        Me.ofbAnterior.Picture = My.Resources.imgAnterior
        Me.ofbAnterior.Size = New System.Drawing.Size(18, 20)
        Me.ofbAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbAnterior.TabIndex = 9
        Me.ofbAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ofbAnterior.UseVisualStyleBackColor = False
        '
        'ofbPrimeiro
        '
        Me.ofbPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbPrimeiro.DisabledPicture = My.Resources.imgPrimeiroDesabilitado
        Me.ofbPrimeiro.Dock = System.Windows.Forms.DockStyle.Left
        Me.ofbPrimeiro.Enabled = False
        Me.ofbPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbPrimeiro.Image = My.Resources.imgPrimeiro
        Me.ofbPrimeiro.Location = New System.Drawing.Point(0, 0)
        Me.ofbPrimeiro.Name = "ofbPrimeiro"
        Me.ofbPrimeiro.Picture = My.Resources.imgPrimeiro
        Me.ofbPrimeiro.Size = New System.Drawing.Size(18, 20)
        Me.ofbPrimeiro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbPrimeiro.TabIndex = 8
        Me.ofbPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ofbPrimeiro.UseVisualStyleBackColor = False
        '
        'fraTotalItens
        '
        Me.fraTotalItens.BackColor = System.Drawing.SystemColors.Control
        Me.fraTotalItens.Controls.Add(Me.lblTotal)
        Me.fraTotalItens.Controls.Add(Me.lblValorTotal)
        Me.fraTotalItens.Dock = System.Windows.Forms.DockStyle.Right
        Me.fraTotalItens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTotalItens.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTotalItens.Location = New System.Drawing.Point(271, 0)
        Me.fraTotalItens.Name = "fraTotalItens"
        Me.fraTotalItens.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.fraTotalItens.Size = New System.Drawing.Size(457, 20)
        Me.fraTotalItens.TabIndex = 22
        Me.fraTotalItens.Visible = False
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotal.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotal.Location = New System.Drawing.Point(395, 3)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 13)
        Me.lblTotal.TabIndex = 23
        Me.lblTotal.Text = "Total:"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblValorTotal
        '
        Me.lblValorTotal.AutoSize = True
        Me.lblValorTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblValorTotal.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblValorTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValorTotal.Location = New System.Drawing.Point(429, 3)
        Me.lblValorTotal.Name = "lblValorTotal"
        Me.lblValorTotal.Size = New System.Drawing.Size(28, 13)
        Me.lblValorTotal.TabIndex = 24
        Me.lblValorTotal.Text = "0,00"
        Me.lblValorTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraTop
        '
        Me.fraTop.AutoSize = True
        Me.fraTop.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.fraTop.BackColor = System.Drawing.Color.Transparent
        Me.fraTop.Controls.Add(Me.fraFiltro)
        Me.fraTop.Controls.Add(Me.fraExibeFiltro)
        Me.fraTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.fraTop.Location = New System.Drawing.Point(0, 0)
        Me.fraTop.Name = "fraTop"
        Me.fraTop.Padding = New System.Windows.Forms.Padding(1)
        Me.fraTop.Size = New System.Drawing.Size(730, 43)
        Me.fraTop.TabIndex = 0
        '
        'fraFiltro
        '
        Me.fraFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.fraFiltro.Controls.Add(Me.picTipoCampo)
        Me.fraFiltro.Controls.Add(Me.cboOperador)
        Me.fraFiltro.Controls.Add(Me.cboCampos)
        Me.fraFiltro.Controls.Add(Me.ofbLimpaFiltro)
        Me.fraFiltro.Controls.Add(Me.mskFiltro)
        Me.fraFiltro.Controls.Add(Me.ofbOcultaFiltro)
        Me.fraFiltro.Dock = System.Windows.Forms.DockStyle.Top
        Me.fraFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFiltro.Location = New System.Drawing.Point(1, 13)
        Me.fraFiltro.Name = "fraFiltro"
        Me.fraFiltro.Size = New System.Drawing.Size(728, 29)
        Me.fraFiltro.TabIndex = 22
        Me.fraFiltro.Visible = False
        '
        'picTipoCampo
        '
        Me.picTipoCampo.BackColor = System.Drawing.SystemColors.Control
        Me.picTipoCampo.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picTipoCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTipoCampo.ForeColor = System.Drawing.SystemColors.Control
        Me.picTipoCampo.Location = New System.Drawing.Point(229, 8)
        Me.picTipoCampo.Name = "picTipoCampo"
        Me.picTipoCampo.Size = New System.Drawing.Size(17, 17)
        Me.picTipoCampo.TabIndex = 35
        Me.picTipoCampo.TabStop = False
        '
        'cboOperador
        '
        Me.cboOperador.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOperador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOperador.Location = New System.Drawing.Point(176, 4)
        Me.cboOperador.Name = "cboOperador"
        Me.cboOperador.Size = New System.Drawing.Size(51, 21)
        Me.cboOperador.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboOperador.TabIndex = 3
        '
        'cboCampos
        '
        Me.cboCampos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCampos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCampos.Location = New System.Drawing.Point(24, 4)
        Me.cboCampos.Name = "cboCampos"
        Me.cboCampos.Size = New System.Drawing.Size(145, 21)
        Me.cboCampos.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboCampos.TabIndex = 2
        '
        'ofbLimpaFiltro
        '
        Me.ofbLimpaFiltro.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ofbLimpaFiltro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbLimpaFiltro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbLimpaFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbLimpaFiltro.Image = My.Resources.imgLimpaFiltro
        Me.ofbLimpaFiltro.Location = New System.Drawing.Point(702, 6)
        Me.ofbLimpaFiltro.Name = "ofbLimpaFiltro"
        Me.ofbLimpaFiltro.Picture = My.Resources.imgLimpaFiltro
        Me.ofbLimpaFiltro.Size = New System.Drawing.Size(17, 17)
        Me.ofbLimpaFiltro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbLimpaFiltro.TabIndex = 5
        Me.ofbLimpaFiltro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ofbLimpaFiltro.UseVisualStyleBackColor = False
        '
        'mskFiltro
        '
        Me.mskFiltro.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskFiltro.ConsiderNullAsZero = False
        Me.mskFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFiltro.KeyPreview = True
        Me.mskFiltro.Location = New System.Drawing.Point(248, 5)
        Me.mskFiltro.MaxLength = 32767
        Me.mskFiltro.Name = "mskFiltro"
        Me.mskFiltro.Size = New System.Drawing.Size(448, 20)
        Me.mskFiltro.TabIndex = 4
        '
        'ofbOcultaFiltro
        '
        Me.ofbOcultaFiltro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbOcultaFiltro.Dock = System.Windows.Forms.DockStyle.Left
        Me.ofbOcultaFiltro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbOcultaFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbOcultaFiltro.Image = CType(resources.GetObject("ofbOcultaFiltro.Image"), System.Drawing.Image)
        Me.ofbOcultaFiltro.Location = New System.Drawing.Point(0, 0)
        Me.ofbOcultaFiltro.Name = "ofbOcultaFiltro"
        Me.ofbOcultaFiltro.Picture = CType(resources.GetObject("ofbOcultaFiltro.Picture"), System.Drawing.Image)
        Me.ofbOcultaFiltro.Size = New System.Drawing.Size(12, 29)
        Me.ofbOcultaFiltro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbOcultaFiltro.TabIndex = 1
        Me.ofbOcultaFiltro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ofbOcultaFiltro.UseVisualStyleBackColor = False
        '
        'fraExibeFiltro
        '
        Me.fraExibeFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.fraExibeFiltro.Controls.Add(Me.lblExibeFiltro)
        Me.fraExibeFiltro.Controls.Add(Me.ofbExibeFiltro)
        Me.fraExibeFiltro.Dock = System.Windows.Forms.DockStyle.Top
        Me.fraExibeFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraExibeFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraExibeFiltro.Location = New System.Drawing.Point(1, 1)
        Me.fraExibeFiltro.Name = "fraExibeFiltro"
        Me.fraExibeFiltro.Size = New System.Drawing.Size(728, 12)
        Me.fraExibeFiltro.TabIndex = 18
        '
        'lblExibeFiltro
        '
        Me.lblExibeFiltro.AutoSize = True
        Me.lblExibeFiltro.BackColor = System.Drawing.SystemColors.Control
        Me.lblExibeFiltro.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblExibeFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExibeFiltro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExibeFiltro.Location = New System.Drawing.Point(12, 0)
        Me.lblExibeFiltro.Name = "lblExibeFiltro"
        Me.lblExibeFiltro.Size = New System.Drawing.Size(58, 13)
        Me.lblExibeFiltro.TabIndex = 17
        Me.lblExibeFiltro.Text = "Exibe Filtro"
        '
        'ofbExibeFiltro
        '
        Me.ofbExibeFiltro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ofbExibeFiltro.Dock = System.Windows.Forms.DockStyle.Left
        Me.ofbExibeFiltro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ofbExibeFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ofbExibeFiltro.Image = CType(resources.GetObject("ofbExibeFiltro.Image"), System.Drawing.Image)
        Me.ofbExibeFiltro.Location = New System.Drawing.Point(0, 0)
        Me.ofbExibeFiltro.Name = "ofbExibeFiltro"
        Me.ofbExibeFiltro.Picture = CType(resources.GetObject("ofbExibeFiltro.Picture"), System.Drawing.Image)
        Me.ofbExibeFiltro.Size = New System.Drawing.Size(12, 12)
        Me.ofbExibeFiltro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ofbExibeFiltro.TabIndex = 0
        Me.ofbExibeFiltro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ofbExibeFiltro.UseVisualStyleBackColor = False
        '
        'asGrid
        '
        Me.AutoRedraw = True
        Me.Controls.Add(Me.trgDados)
        Me.Controls.Add(Me.fraTop)
        Me.Controls.Add(Me.fraBottom)
        Me.KeyPreview = True
        Me.Name = "asGrid"
        Me.Size = New System.Drawing.Size(730, 262)
        CType(Me.trgDados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsPrincipal.ResumeLayout(False)
        Me.fraBottom.ResumeLayout(False)
        Me.fraNavegacao.ResumeLayout(False)
        Me.fraNavegacao.PerformLayout()
        Me.fraTotalRegistros.ResumeLayout(False)
        Me.fraTotalRegistros.PerformLayout()
        Me.fraBotoes.ResumeLayout(False)
        Me.fraBotoes.PerformLayout()
        Me.fraPaginacao.ResumeLayout(False)
        CType(Me.mskPagina, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTotalItens.ResumeLayout(False)
        Me.fraTotalItens.PerformLayout()
        Me.fraTop.ResumeLayout(False)
        Me.fraFiltro.ResumeLayout(False)
        CType(Me.picTipoCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskFiltro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraExibeFiltro.ResumeLayout(False)
        Me.fraExibeFiltro.PerformLayout()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents trgDados As SUControls.SUGrid
    Private WithEvents timPaginacao As SUControls.SUTimer
    Friend WithEvents cmsPrincipal As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuClassificacaoCrescente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClassificacaoDescrescente As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeparador As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSair As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fraBottom As SUControls.SUFrameNoBorder
    Private WithEvents fraNavegacao As SUControls.SUFrameNoBorder
    Private WithEvents fraBotoes As SUControls.SUFrameNoBorder
    Private WithEvents ofbUltimo As SUControls.SUFocusButton
    Private WithEvents ofbProximo As SUControls.SUFocusButton
    Private WithEvents mskPagina As SUControls.SUMask
    Private WithEvents ofbAnterior As SUControls.SUFocusButton
    Private WithEvents ofbPrimeiro As SUControls.SUFocusButton
    Private WithEvents fraTotalItens As SUControls.SUFrameNoBorder
    Private WithEvents lblTotal As SUControls.SULabel
    Private WithEvents lblValorTotal As SUControls.SULabel
    Friend WithEvents fraTotalRegistros As SUControls.SUFrameNoBorder
    Private WithEvents lblTotalRegistros As SUControls.SULabel
    Friend WithEvents fraPaginacao As SUControls.SUFrameNoBorder
    Private WithEvents lblNumeroPaginas As SUControls.SULabel
    Private WithEvents lblDe As SUControls.SULabel
    Friend WithEvents fraTop As SUControls.SUFrameNoBorder
    Private WithEvents fraFiltro As SUControls.SUFrameNoBorder
    Private WithEvents picTipoCampo As SUControls.SUPictureBox
    Private WithEvents cboOperador As SUControls.SUComboBox
    Private WithEvents cboCampos As SUControls.SUComboBox
    Private WithEvents ofbLimpaFiltro As SUControls.SUFocusButton
    Private WithEvents mskFiltro As SUControls.SUMask
    Private WithEvents ofbOcultaFiltro As SUControls.SUFocusButton
    Private WithEvents fraExibeFiltro As SUControls.SUFrameNoBorder
    Private WithEvents lblExibeFiltro As SUControls.SULabel
    Private WithEvents ofbExibeFiltro As SUControls.SUFocusButton

End Class

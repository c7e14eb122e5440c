Partial Class frmSelecao
    Inherits SUControls.SUForm

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskdtReferencia = New SUControls.SUMask
        Me.dlgSelecionar = New SUControls.SUCommonDialog
        Me.mskCdTipoDocto = New SUControls.SUMask
        Me.txtConsulta = New SUControls.SUMask
        Me.SSTabSelecao = New SUControls.SUSSTab
        Me.SSTabSelecao_TabPage0 = New System.Windows.Forms.TabPage
        Me.SSPanPagina0 = New SUControls.SUPictureBox
        Me.fraPPA = New SUControls.SUFrame
        Me.SuTabAssist1 = New SUControls.SUTabAssist
        Me.trgResumo = New SUControls.SUGrid
        Me.lblDespesasTotais = New SUControls.SULabel
        Me.lblReceitasTotais = New SUControls.SULabel
        Me.lblTotais = New SUControls.SULabel
        Me.fraSelecaoPPA = New SUControls.SUFrame
        Me.mskCdChavePrimaria = New SUControls.SUMask
        Me.lblPPA = New SUControls.SULabel
        Me.fraPosicaoDados = New SUControls.SUFrame
        Me.optPosicaoDados_000 = New SUControls.SUOptionButton
        Me.optPosicaoDados_001 = New SUControls.SUOptionButton
        Me.fraDadosVersao = New SUControls.SUFrame
        Me.mskNrVersao = New SUControls.SUMask
        Me.lblStatus = New SUControls.SULabel
        Me.SSTabSelecao_TabPage1 = New System.Windows.Forms.TabPage
        Me.SuTabAssist2 = New SUControls.SUTabAssist
        Me.SSPanPagina1 = New SUControls.SUPictureBox
        Me.fraLOA = New SUControls.SUFrame
        Me.lblAno = New SUControls.SULabel
        Me.lblAnoOrcamento = New SUControls.SULabel
        Me.lblDsReceita = New SUControls.SULabel
        Me.lblDsDespesa = New SUControls.SULabel
        Me.lblPrevisto = New SUControls.SULabel
        Me.lblOrcado = New SUControls.SULabel
        Me.cboIdFundamentoLegal = New SUControls.SUComboBox
        Me.msknrFundamentoLegal = New SUControls.SUMask
        Me.mskcdUG = New SUControls.SUMask
        Me.lbldsFundamentoLegal = New SUControls.SULabel
        Me.lblIdFundamentoLegal = New SUControls.SULabel
        Me.SSTabSelecao_TabPage2 = New System.Windows.Forms.TabPage
        Me.fraDocumentos = New SUControls.SUFrameNoBorder
        Me.cmdSelecionar = New SUControls.SUCommandButton
        Me.cmdAlterar = New SUControls.SUCommandButton
        Me.cmdCriar = New SUControls.SUCommandButton
        Me.cmdConsultar = New SUControls.SUCommandButton
        Me.fraRedacoes = New SUControls.SUFrame
        Me.tgrDocumentos = New SUControls.SUGrid
        Me.txtCaminhoDocumento = New SUControls.SUMask
        Me.CommonDialog1 = New SUControls.SUCommonDialog
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTipoDocto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtConsulta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SSTabSelecao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabSelecao.SuspendLayout()
        Me.SSTabSelecao_TabPage0.SuspendLayout()
        CType(Me.SSPanPagina0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSPanPagina0.SuspendLayout()
        Me.fraPPA.SuspendLayout()
        CType(Me.trgResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraSelecaoPPA.SuspendLayout()
        CType(Me.mskCdChavePrimaria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPosicaoDados.SuspendLayout()
        Me.fraDadosVersao.SuspendLayout()
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabSelecao_TabPage1.SuspendLayout()
        CType(Me.SSPanPagina1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSPanPagina1.SuspendLayout()
        Me.fraLOA.SuspendLayout()
        CType(Me.msknrFundamentoLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabSelecao_TabPage2.SuspendLayout()
        Me.fraDocumentos.SuspendLayout()
        Me.fraRedacoes.SuspendLayout()
        CType(Me.tgrDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCaminhoDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        CType(Me.sbbButtonBar, VBLibrary.VB6UserControl).Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        CType(Me.sbbButtonBar, VBLibrary.VB6UserControl).BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        CType(Me.sbbButtonBar, VBLibrary.VB6UserControl).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.sbbButtonBar, VBLibrary.VB6UserControl).KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        CType(Me.sbbButtonBar, VBLibrary.VB6UserControl).Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(657, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'mskdtReferencia
        '
        Me.mskdtReferencia.Caption = "Data:"
        Me.mskdtReferencia.ConsiderNullAsZero = False
        Me.mskdtReferencia.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskdtReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtReferencia.HelpButton = True
        CType(Me.mskdtReferencia, VBLibrary.VB6UserControl).KeyPreview = True
        Me.mskdtReferencia.Location = New System.Drawing.Point(80, 48)
        Me.mskdtReferencia.Mask = "DD/MM/YYYY"
        CType(Me.mskdtReferencia, VBLibrary.VB6UserControl).Name = "mskdtReferencia"
        Me.mskdtReferencia.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtReferencia.Size = New System.Drawing.Size(127, 20)
        Me.mskdtReferencia.TabIndex = 0
        Me.mskdtReferencia.Version = SUControls.SUMaskButton.Calendar
        '
        'dlgSelecionar
        '
        CType(Me.dlgSelecionar, VBLibrary.VB6CommonDialog).CancelError = True
        CType(Me.dlgSelecionar, VBLibrary.VB6CommonDialog).ColorDialog = Nothing
        CType(Me.dlgSelecionar, VBLibrary.VB6CommonDialog).DefaultExt = ".doc,.sxw"
        CType(Me.dlgSelecionar, VBLibrary.VB6CommonDialog).DialogTitle = "Selecionar Documento da Redação"
        CType(Me.dlgSelecionar, VBLibrary.VB6CommonDialog).Filter = "Documento do Word (*.doc)|*.doc|Documento do Open Office (*.sxw)|*.sxw|Todos (*.*" & _
            ")|*.*"
        CType(Me.dlgSelecionar, VBLibrary.VB6CommonDialog).FilterIndex = CType(1, Short)
        CType(Me.dlgSelecionar, VBLibrary.VB6CommonDialog).Flags = 4096
        CType(Me.dlgSelecionar, VBLibrary.VB6CommonDialog).FontDialog = Nothing
        CType(Me.dlgSelecionar, VBLibrary.VB6CommonDialog).FontSize = 8
        CType(Me.dlgSelecionar, VBLibrary.VB6Component).Name = "dlgSelecionar"
        CType(Me.dlgSelecionar, VBLibrary.VB6Component).Name6 = "dlgSelecionar"
        CType(Me.dlgSelecionar, VBLibrary.VB6CommonDialog).OpenFileDialog = Nothing
        CType(Me.dlgSelecionar, VBLibrary.VB6Component).ParentForm = CType(Me, VBLibrary.IVB6ComponentContainer)
        CType(Me.dlgSelecionar, VBLibrary.VB6CommonDialog).PrintDialog = Nothing
        CType(Me.dlgSelecionar, VBLibrary.VB6CommonDialog).SaveFileDialog = Nothing
        '
        'mskCdTipoDocto
        '
        Me.mskCdTipoDocto.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdTipoDocto.Caption = "Tipo de Documento:"
        Me.mskCdTipoDocto.ConsiderNullAsZero = False
        Me.mskCdTipoDocto.DataType = SUControls.SUMaskDataType.WholeNumber
        Me.mskCdTipoDocto.DescriptionLength = 20
        Me.mskCdTipoDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTipoDocto.HelpButton = True
        CType(Me.mskCdTipoDocto, VBLibrary.VB6UserControl).KeyPreview = True
        Me.mskCdTipoDocto.Location = New System.Drawing.Point(8, 75)
        Me.mskCdTipoDocto.Mask = "###0"
        CType(Me.mskCdTipoDocto, VBLibrary.VB6UserControl).Name = "mskCdTipoDocto"
        Me.mskCdTipoDocto.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdTipoDocto.Size = New System.Drawing.Size(389, 20)
        Me.mskCdTipoDocto.TabIndex = 1
        '
        'txtConsulta
        '
        Me.txtConsulta.ConsiderNullAsZero = False
        Me.txtConsulta.Enabled = False
        Me.txtConsulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.txtConsulta, VBLibrary.VB6UserControl).KeyPreview = True
        Me.txtConsulta.Location = New System.Drawing.Point(668, 524)
        Me.txtConsulta.MaxLength = 32767
        CType(Me.txtConsulta, VBLibrary.VB6UserControl).Name = "txtConsulta"
        Me.txtConsulta.Size = New System.Drawing.Size(49, 20)
        Me.txtConsulta.TabIndex = 11
        Me.txtConsulta.TabStop = False
        CType(Me.txtConsulta, VBLibrary.VB6UserControl).Visible = False
        '
        'SSTabSelecao
        '
        Me.SSTabSelecao.Controls.Add(Me.SSTabSelecao_TabPage0)
        Me.SSTabSelecao.Controls.Add(Me.SSTabSelecao_TabPage1)
        Me.SSTabSelecao.Controls.Add(Me.SSTabSelecao_TabPage2)
        Me.SSTabSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabSelecao.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTabSelecao.Location = New System.Drawing.Point(8, 104)
        Me.SSTabSelecao.Multiline = True
        CType(Me.SSTabSelecao, VBLibrary.VB6SSTab).Name = "SSTabSelecao"
        Me.SSTabSelecao.SelectedIndex = 0
        Me.SSTabSelecao.ShowToolTips = True
        Me.SSTabSelecao.Size = New System.Drawing.Size(641, 337)
        Me.SSTabSelecao.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        CType(Me.SSTabSelecao, VBLibrary.VB6SSTab).Tab = CType(0, Short)
        CType(Me.SSTabSelecao, VBLibrary.VB6SSTab).TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTabSelecao.TabIndex = 12
        CType(Me.SSTabSelecao, VBLibrary.VB6SSTab).TabMaxWidth = 0
        Me.SSTabSelecao.TabStop = False
        '
        'SSTabSelecao_TabPage0
        '
        Me.SSTabSelecao_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabSelecao_TabPage0.Controls.Add(Me.SSPanPagina0)
        Me.SSTabSelecao_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabSelecao_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTabSelecao_TabPage0.Name = "SSTabSelecao_TabPage0"
        Me.SSTabSelecao_TabPage0.Size = New System.Drawing.Size(633, 309)
        Me.SSTabSelecao_TabPage0.TabIndex = 0
        Me.SSTabSelecao_TabPage0.Text = "Filtros"
        '
        'SSPanPagina0
        '
        CType(Me.SSPanPagina0, VBLibrary.VB6PictureBox).BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        CType(Me.SSPanPagina0, VBLibrary.VB6PictureBox).BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.SSPanPagina0.Controls.Add(Me.fraPPA)
        Me.SSPanPagina0.Controls.Add(Me.fraSelecaoPPA)
        Me.SSPanPagina0.Controls.Add(Me.fraPosicaoDados)
        CType(Me.SSPanPagina0, VBLibrary.VB6PictureBox).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.SSPanPagina0, VBLibrary.VB6PictureBox).ForeColor = System.Drawing.SystemColors.Control
        Me.SSPanPagina0.Location = New System.Drawing.Point(4, 4)
        CType(Me.SSPanPagina0, VBLibrary.VB6PictureBox).Name = "SSPanPagina0"
        Me.SSPanPagina0.Size = New System.Drawing.Size(633, 309)
        Me.SSPanPagina0.TabIndex = 20
        '
        'fraPPA
        '
        Me.fraPPA.BackColor = System.Drawing.SystemColors.Control
        Me.fraPPA.Controls.Add(Me.SuTabAssist1)
        Me.fraPPA.Controls.Add(Me.trgResumo)
        Me.fraPPA.Controls.Add(Me.lblDespesasTotais)
        Me.fraPPA.Controls.Add(Me.lblReceitasTotais)
        Me.fraPPA.Controls.Add(Me.lblTotais)
        Me.fraPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPPA.Location = New System.Drawing.Point(8, 180)
        CType(Me.fraPPA, VBLibrary.VB6Frame).Name = "fraPPA"
        Me.fraPPA.Size = New System.Drawing.Size(617, 125)
        Me.fraPPA.TabIndex = 26
        Me.fraPPA.TabStop = False
        Me.fraPPA.Text = "Valores Totais (R$ 1,00)"
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.AutoSelectNextControl = True
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(442, 43)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(91, 13)
        Me.SuTabAssist1.TabIndex = 50
        Me.SuTabAssist1.TabObject = "SSTabSelecao"
        Me.SuTabAssist1.TabPage = CType(0, Short)
        '
        'trgResumo
        '
        CType(Me.trgResumo, VBLibrary.VB6UserControl).AutoRedraw = True
        CType(Me.trgResumo, VBLibrary.VB6UserControl).FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgResumo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgResumo.HeaderFontStyle = SUControls.SUGridFontStyle.Bold
        CType(Me.trgResumo, VBLibrary.VB6UserControl).KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn1.Header = "Ano"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "###0"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 10
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn2.Header = "Receita"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "#,###,###,##0.00"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 20
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn8.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn8.Header = "Despesa"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn8.Length = 0
        SUGridColumn8.Mask = "#,###,###,##0.00"
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 20
        SUGridColumn8.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn8)
        Me.trgResumo.Layouts.Add(SUGridLayout1)
        Me.trgResumo.LineInsertType = SUControls.SUGridLineInsertType.AfterSelectedLine
        Me.trgResumo.Location = New System.Drawing.Point(12, 14)
        CType(Me.trgResumo, VBLibrary.VB6UserControl).Name = "trgResumo"
        Me.trgResumo.Size = New System.Drawing.Size(316, 88)
        Me.trgResumo.TabIndex = 27
        Me.trgResumo.UserLayout = False
        '
        'lblDespesasTotais
        '
        CType(Me.lblDespesasTotais, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.lblDespesasTotais, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.VB6vbBSTransparent
        Me.lblDespesasTotais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDespesasTotais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDespesasTotais.Location = New System.Drawing.Point(210, 106)
        CType(Me.lblDespesasTotais, VBLibrary.VB6Label).Name = "lblDespesasTotais"
        Me.lblDespesasTotais.Size = New System.Drawing.Size(115, 13)
        Me.lblDespesasTotais.TabIndex = 30
        Me.lblDespesasTotais.Text = "0,00"
        Me.lblDespesasTotais.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblReceitasTotais
        '
        CType(Me.lblReceitasTotais, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.lblReceitasTotais, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.VB6vbBSTransparent
        Me.lblReceitasTotais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReceitasTotais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReceitasTotais.Location = New System.Drawing.Point(84, 106)
        CType(Me.lblReceitasTotais, VBLibrary.VB6Label).Name = "lblReceitasTotais"
        Me.lblReceitasTotais.Size = New System.Drawing.Size(115, 13)
        Me.lblReceitasTotais.TabIndex = 29
        Me.lblReceitasTotais.Text = "0,00"
        Me.lblReceitasTotais.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTotais
        '
        CType(Me.lblTotais, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.lblTotais, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.VB6vbBSTransparent
        Me.lblTotais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotais.Location = New System.Drawing.Point(16, 106)
        CType(Me.lblTotais, VBLibrary.VB6Label).Name = "lblTotais"
        Me.lblTotais.Size = New System.Drawing.Size(59, 13)
        Me.lblTotais.TabIndex = 28
        Me.lblTotais.Text = "Totais:"
        Me.lblTotais.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraSelecaoPPA
        '
        Me.fraSelecaoPPA.BackColor = System.Drawing.SystemColors.Control
        Me.fraSelecaoPPA.Controls.Add(Me.mskCdChavePrimaria)
        Me.fraSelecaoPPA.Controls.Add(Me.lblPPA)
        Me.fraSelecaoPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSelecaoPPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSelecaoPPA.Location = New System.Drawing.Point(8, 0)
        CType(Me.fraSelecaoPPA, VBLibrary.VB6Frame).Name = "fraSelecaoPPA"
        Me.fraSelecaoPPA.Size = New System.Drawing.Size(617, 53)
        Me.fraSelecaoPPA.TabIndex = 2
        Me.fraSelecaoPPA.TabStop = False
        Me.fraSelecaoPPA.Text = " Seleção do PPA "
        '
        'mskCdChavePrimaria
        '
        Me.mskCdChavePrimaria.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdChavePrimaria.Caption = "PPA:"
        Me.mskCdChavePrimaria.ConsiderNullAsZero = False
        Me.mskCdChavePrimaria.DataType = SUControls.SUMaskDataType.WholeNumber
        Me.mskCdChavePrimaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdChavePrimaria.HelpButton = True
        CType(Me.mskCdChavePrimaria, VBLibrary.VB6UserControl).KeyPreview = True
        Me.mskCdChavePrimaria.Location = New System.Drawing.Point(12, 20)
        Me.mskCdChavePrimaria.Mask = "####"
        CType(Me.mskCdChavePrimaria, VBLibrary.VB6UserControl).Name = "mskCdChavePrimaria"
        Me.mskCdChavePrimaria.Size = New System.Drawing.Size(89, 20)
        Me.mskCdChavePrimaria.TabIndex = 2
        '
        'lblPPA
        '
        CType(Me.lblPPA, VBLibrary.VB6Label).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPPA.Location = New System.Drawing.Point(108, 24)
        CType(Me.lblPPA, VBLibrary.VB6Label).Name = "lblPPA"
        Me.lblPPA.Size = New System.Drawing.Size(441, 13)
        Me.lblPPA.TabIndex = 25
        '
        'fraPosicaoDados
        '
        Me.fraPosicaoDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraPosicaoDados.Controls.Add(Me.optPosicaoDados_000)
        Me.fraPosicaoDados.Controls.Add(Me.optPosicaoDados_001)
        Me.fraPosicaoDados.Controls.Add(Me.fraDadosVersao)
        Me.fraPosicaoDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPosicaoDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPosicaoDados.Location = New System.Drawing.Point(8, 56)
        CType(Me.fraPosicaoDados, VBLibrary.VB6Frame).Name = "fraPosicaoDados"
        Me.fraPosicaoDados.Size = New System.Drawing.Size(617, 121)
        Me.fraPosicaoDados.TabIndex = 3
        Me.fraPosicaoDados.TabStop = False
        Me.fraPosicaoDados.Text = " Posição dos Dados "
        '
        'optPosicaoDados_000
        '
        CType(Me.optPosicaoDados_000, VBLibrary.VB6OptionButton).BackColor = System.Drawing.SystemColors.Control
        Me.optPosicaoDados_000.Checked = True
        Me.optPosicaoDados_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPosicaoDados_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPosicaoDados_000.Location = New System.Drawing.Point(12, 20)
        CType(Me.optPosicaoDados_000, VBLibrary.VB6OptionButton).Name = "optPosicaoDados_000"
        Me.optPosicaoDados_000.Size = New System.Drawing.Size(291, 18)
        Me.optPosicaoDados_000.TabIndex = 3
        Me.optPosicaoDados_000.TabStop = True
        Me.optPosicaoDados_000.Text = "I&nicial (dados originais)"
        Me.optPosicaoDados_000.UseVisualStyleBackColor = False
        '
        'optPosicaoDados_001
        '
        CType(Me.optPosicaoDados_001, VBLibrary.VB6OptionButton).BackColor = System.Drawing.SystemColors.Control
        Me.optPosicaoDados_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPosicaoDados_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPosicaoDados_001.Location = New System.Drawing.Point(12, 37)
        CType(Me.optPosicaoDados_001, VBLibrary.VB6OptionButton).Name = "optPosicaoDados_001"
        Me.optPosicaoDados_001.Size = New System.Drawing.Size(119, 18)
        Me.optPosicaoDados_001.TabIndex = 4
        Me.optPosicaoDados_001.TabStop = True
        Me.optPosicaoDados_001.Text = "&Específica"
        Me.optPosicaoDados_001.UseVisualStyleBackColor = False
        '
        'fraDadosVersao
        '
        Me.fraDadosVersao.BackColor = System.Drawing.SystemColors.Control
        Me.fraDadosVersao.Controls.Add(Me.mskNrVersao)
        Me.fraDadosVersao.Controls.Add(Me.lblStatus)
        Me.fraDadosVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDadosVersao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDadosVersao.Location = New System.Drawing.Point(28, 56)
        CType(Me.fraDadosVersao, VBLibrary.VB6Frame).Name = "fraDadosVersao"
        Me.fraDadosVersao.Size = New System.Drawing.Size(577, 53)
        Me.fraDadosVersao.TabIndex = 5
        Me.fraDadosVersao.TabStop = False
        Me.fraDadosVersao.Text = "Dados da Alteração Legal"
        '
        'mskNrVersao
        '
        Me.mskNrVersao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrVersao.Caption = "Número:"
        Me.mskNrVersao.ConsiderNullAsZero = False
        Me.mskNrVersao.DataType = SUControls.SUMaskDataType.WholeNumber
        Me.mskNrVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrVersao.HelpButton = True
        CType(Me.mskNrVersao, VBLibrary.VB6UserControl).KeyPreview = True
        Me.mskNrVersao.Location = New System.Drawing.Point(8, 20)
        Me.mskNrVersao.Mask = "######"
        CType(Me.mskNrVersao, VBLibrary.VB6UserControl).Name = "mskNrVersao"
        Me.mskNrVersao.Size = New System.Drawing.Size(141, 20)
        Me.mskNrVersao.TabIndex = 5
        '
        'lblStatus
        '
        CType(Me.lblStatus, VBLibrary.VB6Label).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(156, 24)
        CType(Me.lblStatus, VBLibrary.VB6Label).Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(405, 13)
        Me.lblStatus.TabIndex = 23
        '
        'SSTabSelecao_TabPage1
        '
        Me.SSTabSelecao_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabSelecao_TabPage1.Controls.Add(Me.SuTabAssist2)
        Me.SSTabSelecao_TabPage1.Controls.Add(Me.SSPanPagina1)
        Me.SSTabSelecao_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabSelecao_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTabSelecao_TabPage1.Name = "SSTabSelecao_TabPage1"
        Me.SSTabSelecao_TabPage1.Size = New System.Drawing.Size(633, 309)
        Me.SSTabSelecao_TabPage1.TabIndex = 1
        Me.SSTabSelecao_TabPage1.Text = "Filtros"
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.AutoSelectNextControl = True
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(440, 179)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(91, 13)
        Me.SuTabAssist2.TabIndex = 51
        Me.SuTabAssist2.TabObject = "SSTabSelecao"
        Me.SuTabAssist2.TabPage = CType(1, Short)
        '
        'SSPanPagina1
        '
        CType(Me.SSPanPagina1, VBLibrary.VB6PictureBox).BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        CType(Me.SSPanPagina1, VBLibrary.VB6PictureBox).BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.SSPanPagina1.Controls.Add(Me.fraLOA)
        Me.SSPanPagina1.Controls.Add(Me.cboIdFundamentoLegal)
        Me.SSPanPagina1.Controls.Add(Me.msknrFundamentoLegal)
        Me.SSPanPagina1.Controls.Add(Me.mskcdUG)
        Me.SSPanPagina1.Controls.Add(Me.lbldsFundamentoLegal)
        Me.SSPanPagina1.Controls.Add(Me.lblIdFundamentoLegal)
        CType(Me.SSPanPagina1, VBLibrary.VB6PictureBox).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.SSPanPagina1, VBLibrary.VB6PictureBox).ForeColor = System.Drawing.SystemColors.Control
        Me.SSPanPagina1.Location = New System.Drawing.Point(8, 8)
        CType(Me.SSPanPagina1, VBLibrary.VB6PictureBox).Name = "SSPanPagina1"
        Me.SSPanPagina1.Size = New System.Drawing.Size(621, 165)
        Me.SSPanPagina1.TabIndex = 6
        '
        'fraLOA
        '
        Me.fraLOA.BackColor = System.Drawing.SystemColors.Control
        Me.fraLOA.Controls.Add(Me.lblAno)
        Me.fraLOA.Controls.Add(Me.lblAnoOrcamento)
        Me.fraLOA.Controls.Add(Me.lblDsReceita)
        Me.fraLOA.Controls.Add(Me.lblDsDespesa)
        Me.fraLOA.Controls.Add(Me.lblPrevisto)
        Me.fraLOA.Controls.Add(Me.lblOrcado)
        Me.fraLOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLOA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLOA.Location = New System.Drawing.Point(4, 96)
        CType(Me.fraLOA, VBLibrary.VB6Frame).Name = "fraLOA"
        Me.fraLOA.Size = New System.Drawing.Size(248, 65)
        Me.fraLOA.TabIndex = 32
        Me.fraLOA.TabStop = False
        Me.fraLOA.Text = "Valores Totais (R$ 1,00)"
        '
        'lblAno
        '
        CType(Me.lblAno, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.ScrollBar
        Me.lblAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAno.Location = New System.Drawing.Point(195, 16)
        CType(Me.lblAno, VBLibrary.VB6Label).Name = "lblAno"
        Me.lblAno.Size = New System.Drawing.Size(45, 13)
        Me.lblAno.TabIndex = 38
        Me.lblAno.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAnoOrcamento
        '
        CType(Me.lblAnoOrcamento, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.lblAnoOrcamento, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.VB6vbBSTransparent
        Me.lblAnoOrcamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnoOrcamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAnoOrcamento.Location = New System.Drawing.Point(4, 16)
        CType(Me.lblAnoOrcamento, VBLibrary.VB6Label).Name = "lblAnoOrcamento"
        Me.lblAnoOrcamento.Size = New System.Drawing.Size(121, 13)
        Me.lblAnoOrcamento.TabIndex = 37
        Me.lblAnoOrcamento.Text = "Ano do Orçamento:"
        Me.lblAnoOrcamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsReceita
        '
        CType(Me.lblDsReceita, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.lblDsReceita, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.VB6vbBSTransparent
        Me.lblDsReceita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsReceita.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsReceita.Location = New System.Drawing.Point(4, 32)
        CType(Me.lblDsReceita, VBLibrary.VB6Label).Name = "lblDsReceita"
        Me.lblDsReceita.Size = New System.Drawing.Size(121, 13)
        Me.lblDsReceita.TabIndex = 36
        Me.lblDsReceita.Text = "Receita Orçada:"
        Me.lblDsReceita.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsDespesa
        '
        CType(Me.lblDsDespesa, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.lblDsDespesa, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.VB6vbBSTransparent
        Me.lblDsDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsDespesa.Location = New System.Drawing.Point(4, 48)
        CType(Me.lblDsDespesa, VBLibrary.VB6Label).Name = "lblDsDespesa"
        Me.lblDsDespesa.Size = New System.Drawing.Size(121, 13)
        Me.lblDsDespesa.TabIndex = 35
        Me.lblDsDespesa.Text = "Despesa Fixada:"
        Me.lblDsDespesa.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPrevisto
        '
        CType(Me.lblPrevisto, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.ScrollBar
        Me.lblPrevisto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrevisto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrevisto.Location = New System.Drawing.Point(131, 32)
        CType(Me.lblPrevisto, VBLibrary.VB6Label).Name = "lblPrevisto"
        Me.lblPrevisto.Size = New System.Drawing.Size(109, 13)
        Me.lblPrevisto.TabIndex = 34
        Me.lblPrevisto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblOrcado
        '
        CType(Me.lblOrcado, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.ScrollBar
        Me.lblOrcado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrcado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrcado.Location = New System.Drawing.Point(131, 48)
        CType(Me.lblOrcado, VBLibrary.VB6Label).Name = "lblOrcado"
        Me.lblOrcado.Size = New System.Drawing.Size(109, 13)
        Me.lblOrcado.TabIndex = 33
        Me.lblOrcado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboIdFundamentoLegal
        '
        Me.cboIdFundamentoLegal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIdFundamentoLegal.Enabled = False
        Me.cboIdFundamentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboIdFundamentoLegal.Location = New System.Drawing.Point(111, 61)
        CType(Me.cboIdFundamentoLegal, VBLibrary.VB6ComboBox).Name = "cboIdFundamentoLegal"
        Me.cboIdFundamentoLegal.Size = New System.Drawing.Size(141, 21)
        CType(Me.cboIdFundamentoLegal, VBLibrary.VB6ComboBox).Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboIdFundamentoLegal.TabIndex = 8
        '
        'msknrFundamentoLegal
        '
        Me.msknrFundamentoLegal.Caption = "Fundamento Legal:"
        Me.msknrFundamentoLegal.ConsiderNullAsZero = False
        Me.msknrFundamentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrFundamentoLegal.HelpButton = True
        CType(Me.msknrFundamentoLegal, VBLibrary.VB6UserControl).KeyPreview = True
        Me.msknrFundamentoLegal.Location = New System.Drawing.Point(11, 33)
        Me.msknrFundamentoLegal.MaxLength = 16
        CType(Me.msknrFundamentoLegal, VBLibrary.VB6UserControl).Name = "msknrFundamentoLegal"
        Me.msknrFundamentoLegal.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msknrFundamentoLegal.Size = New System.Drawing.Size(237, 20)
        Me.msknrFundamentoLegal.TabIndex = 7
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.WholeNumber
        Me.mskcdUG.DescriptionLength = 20
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        CType(Me.mskcdUG, VBLibrary.VB6UserControl).KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(19, 4)
        Me.mskcdUG.Mask = "0000"
        CType(Me.mskcdUG, VBLibrary.VB6UserControl).Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUG.Size = New System.Drawing.Size(371, 20)
        Me.mskcdUG.TabIndex = 6
        '
        'lbldsFundamentoLegal
        '
        CType(Me.lbldsFundamentoLegal, VBLibrary.VB6Label).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbldsFundamentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsFundamentoLegal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsFundamentoLegal.Location = New System.Drawing.Point(252, 36)
        CType(Me.lbldsFundamentoLegal, VBLibrary.VB6Label).Name = "lbldsFundamentoLegal"
        Me.lbldsFundamentoLegal.Size = New System.Drawing.Size(353, 15)
        Me.lbldsFundamentoLegal.TabIndex = 40
        '
        'lblIdFundamentoLegal
        '
        CType(Me.lblIdFundamentoLegal, VBLibrary.VB6Label).AutoSize = True
        CType(Me.lblIdFundamentoLegal, VBLibrary.VB6Label).BackColor = System.Drawing.SystemColors.Control
        CType(Me.lblIdFundamentoLegal, VBLibrary.VB6Label).BackStyle = VBLibrary.VB6BackStyleConstants.VB6vbBSTransparent
        Me.lblIdFundamentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIdFundamentoLegal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIdFundamentoLegal.Location = New System.Drawing.Point(0, 64)
        CType(Me.lblIdFundamentoLegal, VBLibrary.VB6Label).Name = "lblIdFundamentoLegal"
        Me.lblIdFundamentoLegal.Size = New System.Drawing.Size(108, 13)
        Me.lblIdFundamentoLegal.TabIndex = 39
        Me.lblIdFundamentoLegal.Text = "Tipo do Fundamento:"
        Me.lblIdFundamentoLegal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SSTabSelecao_TabPage2
        '
        Me.SSTabSelecao_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabSelecao_TabPage2.Controls.Add(Me.fraDocumentos)
        Me.SSTabSelecao_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabSelecao_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTabSelecao_TabPage2.Name = "SSTabSelecao_TabPage2"
        Me.SSTabSelecao_TabPage2.Size = New System.Drawing.Size(633, 309)
        Me.SSTabSelecao_TabPage2.TabIndex = 2
        Me.SSTabSelecao_TabPage2.Text = "Documentos"
        '
        'fraDocumentos
        '
        Me.fraDocumentos.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.fraDocumentos.Controls.Add(Me.cmdSelecionar)
        Me.fraDocumentos.Controls.Add(Me.cmdAlterar)
        Me.fraDocumentos.Controls.Add(Me.cmdCriar)
        Me.fraDocumentos.Controls.Add(Me.cmdConsultar)
        Me.fraDocumentos.Controls.Add(Me.fraRedacoes)
        Me.fraDocumentos.Controls.Add(Me.txtCaminhoDocumento)
        Me.fraDocumentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDocumentos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDocumentos.Location = New System.Drawing.Point(8, 12)
        CType(Me.fraDocumentos, VBLibrary.VB6FrameNoBorder).Name = "fraDocumentos"
        Me.fraDocumentos.Size = New System.Drawing.Size(623, 164)
        Me.fraDocumentos.TabIndex = 13
        Me.fraDocumentos.Text = "Frame1"
        '
        'cmdSelecionar
        '
        CType(Me.cmdSelecionar, VBLibrary.VB6CommandButton).BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelecionar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelecionar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelecionar.Location = New System.Drawing.Point(104, 140)
        CType(Me.cmdSelecionar, VBLibrary.VB6CommandButton).Name = "cmdSelecionar"
        Me.cmdSelecionar.Size = New System.Drawing.Size(81, 21)
        Me.cmdSelecionar.TabIndex = 15
        Me.cmdSelecionar.Text = "Selec&ionar"
        Me.cmdSelecionar.UseVisualStyleBackColor = False
        '
        'cmdAlterar
        '
        CType(Me.cmdAlterar, VBLibrary.VB6CommandButton).BackColor = System.Drawing.SystemColors.Control
        Me.cmdAlterar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAlterar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAlterar.Location = New System.Drawing.Point(409, 140)
        CType(Me.cmdAlterar, VBLibrary.VB6CommandButton).Name = "cmdAlterar"
        Me.cmdAlterar.Size = New System.Drawing.Size(81, 21)
        Me.cmdAlterar.TabIndex = 18
        Me.cmdAlterar.Text = "Altera&r"
        Me.cmdAlterar.UseVisualStyleBackColor = False
        '
        'cmdCriar
        '
        CType(Me.cmdCriar, VBLibrary.VB6CommandButton).BackColor = System.Drawing.SystemColors.Control
        Me.cmdCriar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCriar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCriar.Location = New System.Drawing.Point(206, 140)
        CType(Me.cmdCriar, VBLibrary.VB6CommandButton).Name = "cmdCriar"
        Me.cmdCriar.Size = New System.Drawing.Size(81, 21)
        Me.cmdCriar.TabIndex = 16
        Me.cmdCriar.Text = "&Criar"
        Me.cmdCriar.UseVisualStyleBackColor = False
        '
        'cmdConsultar
        '
        CType(Me.cmdConsultar, VBLibrary.VB6CommandButton).BackColor = System.Drawing.SystemColors.Control
        Me.cmdConsultar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdConsultar.Location = New System.Drawing.Point(307, 140)
        CType(Me.cmdConsultar, VBLibrary.VB6CommandButton).Name = "cmdConsultar"
        Me.cmdConsultar.Size = New System.Drawing.Size(81, 21)
        Me.cmdConsultar.TabIndex = 17
        Me.cmdConsultar.Text = "Co&nsultar"
        Me.cmdConsultar.UseVisualStyleBackColor = False
        '
        'fraRedacoes
        '
        Me.fraRedacoes.BackColor = System.Drawing.SystemColors.Control
        Me.fraRedacoes.Controls.Add(Me.tgrDocumentos)
        Me.fraRedacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRedacoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRedacoes.Location = New System.Drawing.Point(2, 2)
        CType(Me.fraRedacoes, VBLibrary.VB6Frame).Name = "fraRedacoes"
        Me.fraRedacoes.Size = New System.Drawing.Size(617, 111)
        Me.fraRedacoes.TabIndex = 14
        Me.fraRedacoes.TabStop = False
        Me.fraRedacoes.Text = "Documentos"
        '
        'tgrDocumentos
        '
        CType(Me.tgrDocumentos, VBLibrary.VB6UserControl).AutoRedraw = True
        CType(Me.tgrDocumentos, VBLibrary.VB6UserControl).FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrDocumentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.tgrDocumentos, VBLibrary.VB6UserControl).KeyPreview = True
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.[Date]
        SUGridColumn9.Header = "Data"
        SUGridColumn9.Mask = "DD/MM/YYYY"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn9.ToolTipText = "Data de Inclusão do Documento"
        SUGridColumn9.ToolTipType = SUControls.SUGridToolTipType.At_X_0
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 12
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn10.Header = "UG"
        SUGridColumn10.Length = 0
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn10.ToolTipText = "Unidade Gestora"
        SUGridColumn10.ToolTipType = SUControls.SUGridToolTipType.At_X_0
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 10
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn11.Header = "Fundamento Legal"
        SUGridColumn11.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn11.ToolTipText = "Número do Fundamento Legal"
        SUGridColumn11.ToolTipType = SUControls.SUGridToolTipType.At_X_0
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.Width = 16
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn12.Header = "Descrição do Fundamento Legal"
        SUGridColumn12.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn12.ToolTipText = "Descrição do Fundamento Legal"
        SUGridColumn12.ToolTipType = SUControls.SUGridToolTipType.At_X_0
        SUGridColumn12.VListStyle = 0
        SUGridColumn12.Width = 40
        SUGridColumn12.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn9)
        SUGridLayout2.Columns.Add(SUGridColumn10)
        SUGridLayout2.Columns.Add(SUGridColumn11)
        SUGridLayout2.Columns.Add(SUGridColumn12)
        Me.tgrDocumentos.Layouts.Add(SUGridLayout2)
        Me.tgrDocumentos.LineInsertType = SUControls.SUGridLineInsertType.AfterSelectedLine
        Me.tgrDocumentos.Location = New System.Drawing.Point(8, 16)
        CType(Me.tgrDocumentos, VBLibrary.VB6UserControl).Name = "tgrDocumentos"
        Me.tgrDocumentos.RemoveEmptyRowOnExit = True
        Me.tgrDocumentos.Size = New System.Drawing.Size(597, 88)
        Me.tgrDocumentos.TabIndex = 9
        Me.tgrDocumentos.TabStop = False
        '
        'txtCaminhoDocumento
        '
        Me.txtCaminhoDocumento.Caption = "Arquivo a Gravar:"
        Me.txtCaminhoDocumento.ConsiderNullAsZero = False
        Me.txtCaminhoDocumento.Enabled = False
        Me.txtCaminhoDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.txtCaminhoDocumento, VBLibrary.VB6UserControl).KeyPreview = True
        Me.txtCaminhoDocumento.Location = New System.Drawing.Point(9, 116)
        Me.txtCaminhoDocumento.MaxLength = 32767
        CType(Me.txtCaminhoDocumento, VBLibrary.VB6UserControl).Name = "txtCaminhoDocumento"
        Me.txtCaminhoDocumento.Size = New System.Drawing.Size(605, 20)
        Me.txtCaminhoDocumento.TabIndex = 19
        '
        'CommonDialog1
        '
        CType(Me.CommonDialog1, VBLibrary.VB6CommonDialog).CancelError = True
        CType(Me.CommonDialog1, VBLibrary.VB6CommonDialog).ColorDialog = Nothing
        CType(Me.CommonDialog1, VBLibrary.VB6CommonDialog).DefaultExt = ".doc,.sxw"
        CType(Me.CommonDialog1, VBLibrary.VB6CommonDialog).DialogTitle = "Selecionar Documento da Redação"
        CType(Me.CommonDialog1, VBLibrary.VB6CommonDialog).Filter = "Documento do Word (*.doc)|*.doc|Documento do Open Office (*.sxw)|*.sxw|Todos (*.*" & _
            ")|*.*"
        CType(Me.CommonDialog1, VBLibrary.VB6CommonDialog).FilterIndex = CType(1, Short)
        CType(Me.CommonDialog1, VBLibrary.VB6CommonDialog).Flags = 4096
        CType(Me.CommonDialog1, VBLibrary.VB6CommonDialog).FontDialog = Nothing
        CType(Me.CommonDialog1, VBLibrary.VB6CommonDialog).FontSize = 8
        CType(Me.CommonDialog1, VBLibrary.VB6Component).Name = "CommonDialog1"
        CType(Me.CommonDialog1, VBLibrary.VB6Component).Name6 = "CommonDialog1"
        CType(Me.CommonDialog1, VBLibrary.VB6CommonDialog).OpenFileDialog = Nothing
        CType(Me.CommonDialog1, VBLibrary.VB6Component).ParentForm = CType(Me, VBLibrary.IVB6ComponentContainer)
        CType(Me.CommonDialog1, VBLibrary.VB6CommonDialog).PrintDialog = Nothing
        CType(Me.CommonDialog1, VBLibrary.VB6CommonDialog).SaveFileDialog = Nothing
        '
        'frmSelecao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(657, 448)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskdtReferencia)
        Me.Controls.Add(Me.mskCdTipoDocto)
        Me.Controls.Add(Me.txtConsulta)
        Me.Controls.Add(Me.SSTabSelecao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(319, 152)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSelecao"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me, VBLibrary.VB6Form).Text = "Imprime Documentos Formatados"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTipoDocto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtConsulta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SSTabSelecao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabSelecao.ResumeLayout(False)
        Me.SSTabSelecao_TabPage0.ResumeLayout(False)
        CType(Me.SSPanPagina0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSPanPagina0.ResumeLayout(False)
        Me.fraPPA.ResumeLayout(False)
        CType(Me.trgResumo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraSelecaoPPA.ResumeLayout(False)
        CType(Me.mskCdChavePrimaria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPosicaoDados.ResumeLayout(False)
        Me.fraDadosVersao.ResumeLayout(False)
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabSelecao_TabPage1.ResumeLayout(False)
        CType(Me.SSPanPagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSPanPagina1.ResumeLayout(False)
        Me.SSPanPagina1.PerformLayout()
        Me.fraLOA.ResumeLayout(False)
        CType(Me.msknrFundamentoLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabSelecao_TabPage2.ResumeLayout(False)
        Me.fraDocumentos.ResumeLayout(False)
        Me.fraRedacoes.ResumeLayout(False)
        CType(Me.tgrDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCaminhoDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class

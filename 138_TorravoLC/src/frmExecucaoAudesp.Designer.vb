Partial Class frmExecucaoAudesp
    Inherits SUControls.SUForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuGrid1_Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExecucaoAudesp))
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGrid3_Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGrid2_Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.asPainelProcesso = New Torravo.AS.asPainelProcesso()
        Me.fraAjuste = New SUControls.SUFrame()
        Me.cboTipoAjuste = New SUControls.SUComboBox()
        Me.mskNR_AJUSTE = New SUControls.SUMask()
        Me.mskDT_ANO_AJUSTE = New SUControls.SUMask()
        Me.lblTipoAjuste = New SUControls.SULabel()
        Me.ocxTab = New SUControls.SUTab()
        Me.ocxTab_TabPage0 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        Me.fraDadosFinanceiros = New SUControls.SUFrame()
        Me.trgEmpenhos = New SUControls.SUGrid()
        Me.cboCD_HOUVE_LIQUIDACAO = New SUControls.SUComboBox()
        Me.lblCD_HOUVE_LIQUIDACAO = New SUControls.SULabel()
        Me.ocxTab_TabPage1 = New System.Windows.Forms.TabPage()
        Me.fraDadosExecucao = New SUControls.SUFrame()
        Me.SuTabAssist2 = New SUControls.SUTabAssist()
        Me.cboFL_DECORRENTE_IMPORTACAO = New SUControls.SUComboBox()
        Me.cboCD_TIPO_FORNECIMENTO = New SUControls.SUComboBox()
        Me.mskDT_ENTREGA = New SUControls.SUMask()
        Me.cboCD_SITUACAO = New SUControls.SUComboBox()
        Me.lblFL_DECORRENTE_IMPORTACAO = New SUControls.SULabel()
        Me.lblCD_TIPO_FORNECIMENTO = New SUControls.SULabel()
        Me.lblCD_SITUACAO = New SUControls.SULabel()
        Me.ocxTab_TabPage2 = New System.Windows.Forms.TabPage()
        Me.fraCronograma = New SUControls.SUFrame()
        Me.SuTabAssist3 = New SUControls.SUTabAssist()
        Me.cboFL_CRONOGRAMA_OBRA_PARALISADA = New SUControls.SUComboBox()
        Me.cboFL_CRONOGRAMA_MOTIVO_ACEITO = New SUControls.SUComboBox()
        Me.cboFL_CRONOGRAMA_FISICOFINAN = New SUControls.SUComboBox()
        Me.mskDS_CRONOGRAMA_MOTIVO = New SUControls.SUMask()
        Me.mskDS_CRONOGRAMA_MOTIVO_PARALISADA = New SUControls.SUMask()
        Me.lblFL_CRONOGRAMA_OBRA_PARALISADA = New SUControls.SULabel()
        Me.lblFL_CRONOGRAMA_MOTIVO_ACEITO = New SUControls.SULabel()
        Me.lblFL_CRONOGRAMA_FISICOFINAN = New SUControls.SULabel()
        Me.ocxTab_TabPage3 = New System.Windows.Forms.TabPage()
        Me.fraRecebimento = New SUControls.SUFrame()
        Me.SuTabAssist4 = New SUControls.SUTabAssist()
        Me.cboFL_RECEBIMENTO_EXISTE_VISTORIA = New SUControls.SUComboBox()
        Me.cboFL_RECEBIMENTO_TERMO = New SUControls.SUComboBox()
        Me.cboCD_RECEBIMENTO_FORMA = New SUControls.SUComboBox()
        Me.mskDT_RECEBIMENTO = New SUControls.SUMask()
        Me.trgResponsavelRecebimento = New SUControls.SUGrid()
        Me.lblFL_RECEBIMENTO_EXISTE_VISTORIA = New SUControls.SULabel()
        Me.lblFL_RECEBIMENTO_TERMO = New SUControls.SULabel()
        Me.lblCD_RECEBIMENTO_FORMA = New SUControls.SULabel()
        Me.ocxTab_TabPage4 = New System.Windows.Forms.TabPage()
        Me.fraInexecucao = New SUControls.SUFrame()
        Me.SuTabAssist5 = New SUControls.SUTabAssist()
        Me.cboFL_INEXECUCAO_SANSOES = New SUControls.SUComboBox()
        Me.cboFL_INEXECUCAO_EXISTE = New SUControls.SUComboBox()
        Me.mskDS_INEXECUCAO_MOTIVO = New SUControls.SUMask()
        Me.mskDATA_ABERTURA_PROCEDIMENTO_ADM = New SUControls.SUMask()
        Me.lblFL_INEXECUCAO_SANSOES = New SUControls.SULabel()
        Me.lblFL_INEXECUCAO_EXISTE = New SUControls.SULabel()
        Me.ocxTab_TabPage5 = New System.Windows.Forms.TabPage()
        Me.fraCorpoTecnico = New SUControls.SUFrame()
        Me.SuTabAssist6 = New SUControls.SUTabAssist()
        Me.cboFL_CORPOTEC_OBRACREA = New SUControls.SUComboBox()
        Me.cboFL_CORPOTEC_OBRAPREPOSTO = New SUControls.SUComboBox()
        Me.cboFL_CORPOTEC_OBRARESPONSAVEIS = New SUControls.SUComboBox()
        Me.fraCorpo = New SUControls.SUFrame()
        Me.cboFL_CORPOTEC_OBJETOSERV = New SUControls.SUComboBox()
        Me.cboFL_CORPOTEC_CONTRATADA = New SUControls.SUComboBox()
        Me.cboFL_CORPOTEC_CESSAOMO = New SUControls.SUComboBox()
        Me.cboFL_CORPOTEC_CONTROLESERV = New SUControls.SUComboBox()
        Me.lblFL_CORPOTEC_OBJETOSERV = New SUControls.SULabel()
        Me.lblFL_CORPOTEC_CONTRATADA = New SUControls.SULabel()
        Me.lblFL_CORPOTEC_CESSAOMO = New SUControls.SULabel()
        Me.lblFL_CORPOTEC_CONTROLESERV = New SUControls.SULabel()
        Me.lblFL_CORPOTEC_OBRACREA = New SUControls.SULabel()
        Me.lblFL_CORPOTEC_OBRAPREPOSTO = New SUControls.SULabel()
        Me.lblFL_CORPOTEC_OBRARESPONSAVEIS = New SUControls.SULabel()
        Me.ocxTab_TabPage6 = New System.Windows.Forms.TabPage()
        Me.fraConferenciaMedicao = New SUControls.SUFrame()
        Me.cboFL_MEDICAO_SUPRESSAOOBRA = New SUControls.SUComboBox()
        Me.mskNR_MEDICAO = New SUControls.SUMask()
        Me.cboFL_MEDICAO_EXISTEMEDICAO = New SUControls.SUComboBox()
        Me.mskDT_MEDICAO = New SUControls.SUMask()
        Me.mskVL_MEDICAO_PERCENTUAL = New SUControls.SUMask()
        Me.trgResponsavelMedicao = New SUControls.SUGrid()
        Me.lblFL_MEDICAO_SUPRESSAOOBRA = New SUControls.SULabel()
        Me.lblFL_MEDICAO_EXISTEMEDICAO = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskPKID = New SUControls.SUMask()
        CType(Me.asPainelProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraAjuste.SuspendLayout()
        CType(Me.mskNR_AJUSTE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDT_ANO_AJUSTE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ocxTab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTab.SuspendLayout()
        Me.ocxTab_TabPage0.SuspendLayout()
        Me.fraDadosFinanceiros.SuspendLayout()
        CType(Me.trgEmpenhos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTab_TabPage1.SuspendLayout()
        Me.fraDadosExecucao.SuspendLayout()
        CType(Me.mskDT_ENTREGA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTab_TabPage2.SuspendLayout()
        Me.fraCronograma.SuspendLayout()
        CType(Me.mskDS_CRONOGRAMA_MOTIVO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDS_CRONOGRAMA_MOTIVO_PARALISADA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTab_TabPage3.SuspendLayout()
        Me.fraRecebimento.SuspendLayout()
        CType(Me.mskDT_RECEBIMENTO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgResponsavelRecebimento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTab_TabPage4.SuspendLayout()
        Me.fraInexecucao.SuspendLayout()
        CType(Me.mskDS_INEXECUCAO_MOTIVO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDATA_ABERTURA_PROCEDIMENTO_ADM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTab_TabPage5.SuspendLayout()
        Me.fraCorpoTecnico.SuspendLayout()
        Me.fraCorpo.SuspendLayout()
        Me.ocxTab_TabPage6.SuspendLayout()
        Me.fraConferenciaMedicao.SuspendLayout()
        CType(Me.mskNR_MEDICAO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDT_MEDICAO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskVL_MEDICAO_PERCENTUAL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgResponsavelMedicao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPKID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'asPainelProcesso
        '
        Me.asPainelProcesso.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.asPainelProcesso.AutoRedraw = True
        Me.asPainelProcesso.AutoSize = True
        Me.asPainelProcesso.BackColor = System.Drawing.Color.White
        Me.asPainelProcesso.Dock = System.Windows.Forms.DockStyle.Top
        Me.asPainelProcesso.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.asPainelProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.asPainelProcesso.Location = New System.Drawing.Point(0, 34)
        Me.asPainelProcesso.Name = "asPainelProcesso"
        Me.asPainelProcesso.Size = New System.Drawing.Size(707, 23)
        Me.asPainelProcesso.TabIndex = 76
        '
        'fraAjuste
        '
        Me.fraAjuste.BackColor = System.Drawing.SystemColors.Control
        Me.fraAjuste.Controls.Add(Me.cboTipoAjuste)
        Me.fraAjuste.Controls.Add(Me.mskNR_AJUSTE)
        Me.fraAjuste.Controls.Add(Me.mskDT_ANO_AJUSTE)
        Me.fraAjuste.Controls.Add(Me.lblTipoAjuste)
        Me.fraAjuste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAjuste.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAjuste.Location = New System.Drawing.Point(4, 64)
        Me.fraAjuste.Name = "fraAjuste"
        Me.fraAjuste.Size = New System.Drawing.Size(697, 41)
        Me.fraAjuste.TabIndex = 3
        Me.fraAjuste.TabStop = False
        Me.fraAjuste.Text = "Ajuste:"
        '
        'cboTipoAjuste
        '
        Me.cboTipoAjuste.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoAjuste.Enabled = False
        Me.cboTipoAjuste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoAjuste.Location = New System.Drawing.Point(100, 15)
        Me.cboTipoAjuste.Name = "cboTipoAjuste"
        Me.cboTipoAjuste.Size = New System.Drawing.Size(113, 21)
        Me.cboTipoAjuste.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboTipoAjuste.TabIndex = 3
        '
        'mskNR_AJUSTE
        '
        Me.mskNR_AJUSTE.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskNR_AJUSTE.Caption = "Número:"
        Me.mskNR_AJUSTE.ConsiderNullAsZero = False
        Me.mskNR_AJUSTE.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskNR_AJUSTE.DescriptionLength = 6
        Me.mskNR_AJUSTE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNR_AJUSTE.HelpButton = True
        Me.mskNR_AJUSTE.KeyPreview = True
        Me.mskNR_AJUSTE.Location = New System.Drawing.Point(362, 16)
        Me.mskNR_AJUSTE.Mask = "#######"
        Me.mskNR_AJUSTE.Name = "mskNR_AJUSTE"
        Me.mskNR_AJUSTE.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskNR_AJUSTE.Size = New System.Drawing.Size(191, 20)
        Me.mskNR_AJUSTE.TabIndex = 5
        '
        'mskDT_ANO_AJUSTE
        '
        Me.mskDT_ANO_AJUSTE.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskDT_ANO_AJUSTE.AutomaticDateEntry = True
        Me.mskDT_ANO_AJUSTE.Caption = "Ano:"
        Me.mskDT_ANO_AJUSTE.ConsiderNullAsZero = False
        Me.mskDT_ANO_AJUSTE.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDT_ANO_AJUSTE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDT_ANO_AJUSTE.KeyPreview = True
        Me.mskDT_ANO_AJUSTE.Location = New System.Drawing.Point(220, 16)
        Me.mskDT_ANO_AJUSTE.Mask = "YYYY"
        Me.mskDT_ANO_AJUSTE.Name = "mskDT_ANO_AJUSTE"
        Me.mskDT_ANO_AJUSTE.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskDT_ANO_AJUSTE.Size = New System.Drawing.Size(74, 20)
        Me.mskDT_ANO_AJUSTE.TabIndex = 4
        '
        'lblTipoAjuste
        '
        Me.lblTipoAjuste.AutoSize = True
        Me.lblTipoAjuste.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoAjuste.Enabled = False
        Me.lblTipoAjuste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoAjuste.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoAjuste.Location = New System.Drawing.Point(16, 19)
        Me.lblTipoAjuste.Name = "lblTipoAjuste"
        Me.lblTipoAjuste.Size = New System.Drawing.Size(78, 13)
        Me.lblTipoAjuste.TabIndex = 2
        Me.lblTipoAjuste.Text = "Tipo de Ajuste:"
        '
        'ocxTab
        '
        Me.ocxTab.Controls.Add(Me.ocxTab_TabPage0)
        Me.ocxTab.Controls.Add(Me.ocxTab_TabPage1)
        Me.ocxTab.Controls.Add(Me.ocxTab_TabPage2)
        Me.ocxTab.Controls.Add(Me.ocxTab_TabPage3)
        Me.ocxTab.Controls.Add(Me.ocxTab_TabPage4)
        Me.ocxTab.Controls.Add(Me.ocxTab_TabPage5)
        Me.ocxTab.Controls.Add(Me.ocxTab_TabPage6)
        Me.ocxTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab.ItemSize = New System.Drawing.Size(62, 0)
        Me.ocxTab.Location = New System.Drawing.Point(4, 136)
        Me.ocxTab.Multiline = True
        Me.ocxTab.Name = "ocxTab"
        Me.ocxTab.SelectedIndex = 0
        Me.ocxTab.ShowToolTips = True
        Me.ocxTab.Size = New System.Drawing.Size(700, 330)
        Me.ocxTab.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.ocxTab.Tab = CType(0, Short)
        Me.ocxTab.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.ocxTab.TabIndex = 7
        Me.ocxTab.TabMaxWidth = 0.0!
        '
        'ocxTab_TabPage0
        '
        Me.ocxTab_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab_TabPage0.Controls.Add(Me.SuTabAssist1)
        Me.ocxTab_TabPage0.Controls.Add(Me.fraDadosFinanceiros)
        Me.ocxTab_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.ocxTab_TabPage0.Name = "ocxTab_TabPage0"
        Me.ocxTab_TabPage0.Size = New System.Drawing.Size(692, 304)
        Me.ocxTab_TabPage0.TabIndex = 0
        Me.ocxTab_TabPage0.Text = "Dados Financeiros"
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(632, 301)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(55, 13)
        Me.SuTabAssist1.TabIndex = 12
        Me.SuTabAssist1.TabObject = "ocxTab"
        Me.SuTabAssist1.TabPage = CType(0, Short)
        '
        'fraDadosFinanceiros
        '
        Me.fraDadosFinanceiros.BackColor = System.Drawing.SystemColors.Control
        Me.fraDadosFinanceiros.Controls.Add(Me.trgEmpenhos)
        Me.fraDadosFinanceiros.Controls.Add(Me.cboCD_HOUVE_LIQUIDACAO)
        Me.fraDadosFinanceiros.Controls.Add(Me.lblCD_HOUVE_LIQUIDACAO)
        Me.fraDadosFinanceiros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDadosFinanceiros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDadosFinanceiros.Location = New System.Drawing.Point(3, 5)
        Me.fraDadosFinanceiros.Name = "fraDadosFinanceiros"
        Me.fraDadosFinanceiros.Size = New System.Drawing.Size(685, 295)
        Me.fraDadosFinanceiros.TabIndex = 10
        Me.fraDadosFinanceiros.TabStop = False
        '
        'trgEmpenhos
        '
        Me.trgEmpenhos.AutoRedraw = True
        Me.trgEmpenhos.Editable = True
        Me.trgEmpenhos.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgEmpenhos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEmpenhos.KeyPreview = True
        SuGridColumn1.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn1.Editable = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn1.ToolTipType = CType(1, SUControls.SUGridToolTipType)
        SuGridVListItem1.Data = "0"
        SuGridVListItem1.Picture = CType(resources.GetObject("SuGridVListItem1.Picture"), System.Drawing.Image)
        SuGridVListItem1.Text = ""
        SuGridVListItem2.Data = "1"
        SuGridVListItem2.Picture = CType(resources.GetObject("SuGridVListItem2.Picture"), System.Drawing.Image)
        SuGridVListItem2.Text = ""
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VListCycle = True
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = 80
        SuGridColumn1.VListTranslate = True
        SuGridColumn1.Width = 4
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn2.Header = "UG"
        SuGridColumn2.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn2.Mask = "&&&&"
        SuGridColumn2.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 6
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn3.DataType = CType(2, SUControls.SUGridColumnDataType)
        SuGridColumn3.Header = "Ano"
        SuGridColumn3.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = "####"
        SuGridColumn3.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 5
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn4.Header = "Número Pedido"
        SuGridColumn4.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn4.Mask = "&&&&&"
        SuGridColumn4.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 13
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn5.Header = "Empenho CP"
        SuGridColumn5.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn5.Mask = "&&&&&&&&&&&&&&&&&&&"
        SuGridColumn5.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 11
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn6.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn6.Header = "Seq. Liquidação"
        SuGridColumn6.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn6.Length = 0
        SuGridColumn6.Mask = "#######"
        SuGridColumn6.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 14
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn8.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn8.DataType = CType(2, SUControls.SUGridColumnDataType)
        SuGridColumn8.Header = "Data da Liquidação"
        SuGridColumn8.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn8.Mask = "DD/MM/YYYY"
        SuGridColumn8.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 16
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn9.Header = "Valor de Estorno"
        SuGridColumn9.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn9.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn10.Header = "Valor Final da Liquidação"
        SuGridColumn10.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn10.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn10.ToolTipType = CType(4, SUControls.SUGridToolTipType)
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 19
        SuGridColumn10.ZeroIsValid = False
        SuGrid1_Layout1.Columns.Add(SuGridColumn1)
        SuGrid1_Layout1.Columns.Add(SuGridColumn2)
        SuGrid1_Layout1.Columns.Add(SuGridColumn3)
        SuGrid1_Layout1.Columns.Add(SuGridColumn4)
        SuGrid1_Layout1.Columns.Add(SuGridColumn5)
        SuGrid1_Layout1.Columns.Add(SuGridColumn6)
        SuGrid1_Layout1.Columns.Add(SuGridColumn8)
        SuGrid1_Layout1.Columns.Add(SuGridColumn9)
        SuGrid1_Layout1.Columns.Add(SuGridColumn10)
        Me.trgEmpenhos.Layouts.Add(SuGrid1_Layout1)
        Me.trgEmpenhos.Location = New System.Drawing.Point(8, 38)
        Me.trgEmpenhos.Name = "trgEmpenhos"
        Me.trgEmpenhos.Size = New System.Drawing.Size(668, 250)
        Me.trgEmpenhos.TabIndex = 11
        Me.trgEmpenhos.UserLayout = False
        '
        'cboCD_HOUVE_LIQUIDACAO
        '
        Me.cboCD_HOUVE_LIQUIDACAO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCD_HOUVE_LIQUIDACAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCD_HOUVE_LIQUIDACAO.Location = New System.Drawing.Point(153, 11)
        Me.cboCD_HOUVE_LIQUIDACAO.Name = "cboCD_HOUVE_LIQUIDACAO"
        Me.cboCD_HOUVE_LIQUIDACAO.Size = New System.Drawing.Size(59, 21)
        Me.cboCD_HOUVE_LIQUIDACAO.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboCD_HOUVE_LIQUIDACAO.TabIndex = 10
        '
        'lblCD_HOUVE_LIQUIDACAO
        '
        Me.lblCD_HOUVE_LIQUIDACAO.BackColor = System.Drawing.SystemColors.Control
        Me.lblCD_HOUVE_LIQUIDACAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCD_HOUVE_LIQUIDACAO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCD_HOUVE_LIQUIDACAO.Location = New System.Drawing.Point(6, 14)
        Me.lblCD_HOUVE_LIQUIDACAO.Name = "lblCD_HOUVE_LIQUIDACAO"
        Me.lblCD_HOUVE_LIQUIDACAO.Size = New System.Drawing.Size(141, 13)
        Me.lblCD_HOUVE_LIQUIDACAO.TabIndex = 9
        Me.lblCD_HOUVE_LIQUIDACAO.Text = "Houve Data de Liquidação?"
        '
        'ocxTab_TabPage1
        '
        Me.ocxTab_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab_TabPage1.Controls.Add(Me.fraDadosExecucao)
        Me.ocxTab_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.ocxTab_TabPage1.Name = "ocxTab_TabPage1"
        Me.ocxTab_TabPage1.Size = New System.Drawing.Size(692, 304)
        Me.ocxTab_TabPage1.TabIndex = 1
        Me.ocxTab_TabPage1.Text = "Dados da Execução"
        '
        'fraDadosExecucao
        '
        Me.fraDadosExecucao.BackColor = System.Drawing.SystemColors.Control
        Me.fraDadosExecucao.Controls.Add(Me.SuTabAssist2)
        Me.fraDadosExecucao.Controls.Add(Me.cboFL_DECORRENTE_IMPORTACAO)
        Me.fraDadosExecucao.Controls.Add(Me.cboCD_TIPO_FORNECIMENTO)
        Me.fraDadosExecucao.Controls.Add(Me.mskDT_ENTREGA)
        Me.fraDadosExecucao.Controls.Add(Me.cboCD_SITUACAO)
        Me.fraDadosExecucao.Controls.Add(Me.lblFL_DECORRENTE_IMPORTACAO)
        Me.fraDadosExecucao.Controls.Add(Me.lblCD_TIPO_FORNECIMENTO)
        Me.fraDadosExecucao.Controls.Add(Me.lblCD_SITUACAO)
        Me.fraDadosExecucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDadosExecucao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDadosExecucao.Location = New System.Drawing.Point(3, 5)
        Me.fraDadosExecucao.Name = "fraDadosExecucao"
        Me.fraDadosExecucao.Size = New System.Drawing.Size(687, 294)
        Me.fraDadosExecucao.TabIndex = 15
        Me.fraDadosExecucao.TabStop = False
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(591, 275)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(55, 13)
        Me.SuTabAssist2.TabIndex = 21
        Me.SuTabAssist2.TabObject = "ocxTab"
        Me.SuTabAssist2.TabPage = CType(1, Short)
        '
        'cboFL_DECORRENTE_IMPORTACAO
        '
        Me.cboFL_DECORRENTE_IMPORTACAO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_DECORRENTE_IMPORTACAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_DECORRENTE_IMPORTACAO.Location = New System.Drawing.Point(386, 109)
        Me.cboFL_DECORRENTE_IMPORTACAO.Name = "cboFL_DECORRENTE_IMPORTACAO"
        Me.cboFL_DECORRENTE_IMPORTACAO.Size = New System.Drawing.Size(59, 21)
        Me.cboFL_DECORRENTE_IMPORTACAO.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFL_DECORRENTE_IMPORTACAO.TabIndex = 20
        '
        'cboCD_TIPO_FORNECIMENTO
        '
        Me.cboCD_TIPO_FORNECIMENTO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCD_TIPO_FORNECIMENTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCD_TIPO_FORNECIMENTO.Location = New System.Drawing.Point(386, 82)
        Me.cboCD_TIPO_FORNECIMENTO.Name = "cboCD_TIPO_FORNECIMENTO"
        Me.cboCD_TIPO_FORNECIMENTO.Size = New System.Drawing.Size(121, 21)
        Me.cboCD_TIPO_FORNECIMENTO.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboCD_TIPO_FORNECIMENTO.TabIndex = 18
        '
        'mskDT_ENTREGA
        '
        Me.mskDT_ENTREGA.Caption = "Data de entrega do material/inicio da execução do serviço/obra:"
        Me.mskDT_ENTREGA.ConsiderNullAsZero = False
        Me.mskDT_ENTREGA.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDT_ENTREGA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDT_ENTREGA.KeyPreview = True
        Me.mskDT_ENTREGA.Location = New System.Drawing.Point(11, 56)
        Me.mskDT_ENTREGA.Mask = "DD/MM/YYYY"
        Me.mskDT_ENTREGA.Name = "mskDT_ENTREGA"
        Me.mskDT_ENTREGA.Size = New System.Drawing.Size(397, 20)
        Me.mskDT_ENTREGA.TabIndex = 16
        '
        'cboCD_SITUACAO
        '
        Me.cboCD_SITUACAO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCD_SITUACAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCD_SITUACAO.Location = New System.Drawing.Point(150, 29)
        Me.cboCD_SITUACAO.Name = "cboCD_SITUACAO"
        Me.cboCD_SITUACAO.Size = New System.Drawing.Size(255, 21)
        Me.cboCD_SITUACAO.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboCD_SITUACAO.TabIndex = 15
        '
        'lblFL_DECORRENTE_IMPORTACAO
        '
        Me.lblFL_DECORRENTE_IMPORTACAO.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_DECORRENTE_IMPORTACAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_DECORRENTE_IMPORTACAO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_DECORRENTE_IMPORTACAO.Location = New System.Drawing.Point(157, 112)
        Me.lblFL_DECORRENTE_IMPORTACAO.Name = "lblFL_DECORRENTE_IMPORTACAO"
        Me.lblFL_DECORRENTE_IMPORTACAO.Size = New System.Drawing.Size(223, 16)
        Me.lblFL_DECORRENTE_IMPORTACAO.TabIndex = 19
        Me.lblFL_DECORRENTE_IMPORTACAO.Text = "Trata-se de objeto decorrente de importação?"
        '
        'lblCD_TIPO_FORNECIMENTO
        '
        Me.lblCD_TIPO_FORNECIMENTO.BackColor = System.Drawing.SystemColors.Control
        Me.lblCD_TIPO_FORNECIMENTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCD_TIPO_FORNECIMENTO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCD_TIPO_FORNECIMENTO.Location = New System.Drawing.Point(9, 85)
        Me.lblCD_TIPO_FORNECIMENTO.Name = "lblCD_TIPO_FORNECIMENTO"
        Me.lblCD_TIPO_FORNECIMENTO.Size = New System.Drawing.Size(372, 16)
        Me.lblCD_TIPO_FORNECIMENTO.TabIndex = 17
        Me.lblCD_TIPO_FORNECIMENTO.Text = "Qual o regime de execução ou a forma de fornecimento do objeto contratual? :*"
        '
        'lblCD_SITUACAO
        '
        Me.lblCD_SITUACAO.BackColor = System.Drawing.SystemColors.Control
        Me.lblCD_SITUACAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCD_SITUACAO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCD_SITUACAO.Location = New System.Drawing.Point(44, 32)
        Me.lblCD_SITUACAO.Name = "lblCD_SITUACAO"
        Me.lblCD_SITUACAO.Size = New System.Drawing.Size(100, 16)
        Me.lblCD_SITUACAO.TabIndex = 14
        Me.lblCD_SITUACAO.Text = "Situação do Ajuste:"
        '
        'ocxTab_TabPage2
        '
        Me.ocxTab_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab_TabPage2.Controls.Add(Me.fraCronograma)
        Me.ocxTab_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.ocxTab_TabPage2.Name = "ocxTab_TabPage2"
        Me.ocxTab_TabPage2.Size = New System.Drawing.Size(692, 304)
        Me.ocxTab_TabPage2.TabIndex = 2
        Me.ocxTab_TabPage2.Text = "Cronograma"
        '
        'fraCronograma
        '
        Me.fraCronograma.BackColor = System.Drawing.SystemColors.Control
        Me.fraCronograma.Controls.Add(Me.SuTabAssist3)
        Me.fraCronograma.Controls.Add(Me.cboFL_CRONOGRAMA_OBRA_PARALISADA)
        Me.fraCronograma.Controls.Add(Me.cboFL_CRONOGRAMA_MOTIVO_ACEITO)
        Me.fraCronograma.Controls.Add(Me.cboFL_CRONOGRAMA_FISICOFINAN)
        Me.fraCronograma.Controls.Add(Me.mskDS_CRONOGRAMA_MOTIVO)
        Me.fraCronograma.Controls.Add(Me.mskDS_CRONOGRAMA_MOTIVO_PARALISADA)
        Me.fraCronograma.Controls.Add(Me.lblFL_CRONOGRAMA_OBRA_PARALISADA)
        Me.fraCronograma.Controls.Add(Me.lblFL_CRONOGRAMA_MOTIVO_ACEITO)
        Me.fraCronograma.Controls.Add(Me.lblFL_CRONOGRAMA_FISICOFINAN)
        Me.fraCronograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCronograma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCronograma.Location = New System.Drawing.Point(3, 5)
        Me.fraCronograma.Name = "fraCronograma"
        Me.fraCronograma.Size = New System.Drawing.Size(681, 293)
        Me.fraCronograma.TabIndex = 24
        Me.fraCronograma.TabStop = False
        '
        'SuTabAssist3
        '
        Me.SuTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist3.Location = New System.Drawing.Point(620, 274)
        Me.SuTabAssist3.Name = "SuTabAssist3"
        Me.SuTabAssist3.Size = New System.Drawing.Size(55, 13)
        Me.SuTabAssist3.TabIndex = 31
        Me.SuTabAssist3.TabObject = "ocxTab"
        Me.SuTabAssist3.TabPage = CType(2, Short)
        '
        'cboFL_CRONOGRAMA_OBRA_PARALISADA
        '
        Me.cboFL_CRONOGRAMA_OBRA_PARALISADA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_CRONOGRAMA_OBRA_PARALISADA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_CRONOGRAMA_OBRA_PARALISADA.Location = New System.Drawing.Point(239, 135)
        Me.cboFL_CRONOGRAMA_OBRA_PARALISADA.Name = "cboFL_CRONOGRAMA_OBRA_PARALISADA"
        Me.cboFL_CRONOGRAMA_OBRA_PARALISADA.Size = New System.Drawing.Size(103, 21)
        Me.cboFL_CRONOGRAMA_OBRA_PARALISADA.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFL_CRONOGRAMA_OBRA_PARALISADA.TabIndex = 29
        '
        'cboFL_CRONOGRAMA_MOTIVO_ACEITO
        '
        Me.cboFL_CRONOGRAMA_MOTIVO_ACEITO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_CRONOGRAMA_MOTIVO_ACEITO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_CRONOGRAMA_MOTIVO_ACEITO.Location = New System.Drawing.Point(239, 106)
        Me.cboFL_CRONOGRAMA_MOTIVO_ACEITO.Name = "cboFL_CRONOGRAMA_MOTIVO_ACEITO"
        Me.cboFL_CRONOGRAMA_MOTIVO_ACEITO.Size = New System.Drawing.Size(59, 21)
        Me.cboFL_CRONOGRAMA_MOTIVO_ACEITO.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFL_CRONOGRAMA_MOTIVO_ACEITO.TabIndex = 27
        '
        'cboFL_CRONOGRAMA_FISICOFINAN
        '
        Me.cboFL_CRONOGRAMA_FISICOFINAN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_CRONOGRAMA_FISICOFINAN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_CRONOGRAMA_FISICOFINAN.Location = New System.Drawing.Point(550, 18)
        Me.cboFL_CRONOGRAMA_FISICOFINAN.Name = "cboFL_CRONOGRAMA_FISICOFINAN"
        Me.cboFL_CRONOGRAMA_FISICOFINAN.Size = New System.Drawing.Size(59, 21)
        Me.cboFL_CRONOGRAMA_FISICOFINAN.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFL_CRONOGRAMA_FISICOFINAN.TabIndex = 24
        '
        'mskDS_CRONOGRAMA_MOTIVO
        '
        Me.mskDS_CRONOGRAMA_MOTIVO.Caption = "Caso negativo qual o Motivo:"
        Me.mskDS_CRONOGRAMA_MOTIVO.ConsiderNullAsZero = False
        Me.mskDS_CRONOGRAMA_MOTIVO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDS_CRONOGRAMA_MOTIVO.KeyPreview = True
        Me.mskDS_CRONOGRAMA_MOTIVO.Location = New System.Drawing.Point(12, 45)
        Me.mskDS_CRONOGRAMA_MOTIVO.MaxLength = 32767
        Me.mskDS_CRONOGRAMA_MOTIVO.MultiLine = True
        Me.mskDS_CRONOGRAMA_MOTIVO.Name = "mskDS_CRONOGRAMA_MOTIVO"
        Me.mskDS_CRONOGRAMA_MOTIVO.Size = New System.Drawing.Size(597, 55)
        Me.mskDS_CRONOGRAMA_MOTIVO.TabIndex = 25
        '
        'mskDS_CRONOGRAMA_MOTIVO_PARALISADA
        '
        Me.mskDS_CRONOGRAMA_MOTIVO_PARALISADA.Caption = "Motivo da paralisação:"
        Me.mskDS_CRONOGRAMA_MOTIVO_PARALISADA.ConsiderNullAsZero = False
        Me.mskDS_CRONOGRAMA_MOTIVO_PARALISADA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDS_CRONOGRAMA_MOTIVO_PARALISADA.KeyPreview = True
        Me.mskDS_CRONOGRAMA_MOTIVO_PARALISADA.Location = New System.Drawing.Point(12, 162)
        Me.mskDS_CRONOGRAMA_MOTIVO_PARALISADA.MaxLength = 32767
        Me.mskDS_CRONOGRAMA_MOTIVO_PARALISADA.MultiLine = True
        Me.mskDS_CRONOGRAMA_MOTIVO_PARALISADA.Name = "mskDS_CRONOGRAMA_MOTIVO_PARALISADA"
        Me.mskDS_CRONOGRAMA_MOTIVO_PARALISADA.Size = New System.Drawing.Size(597, 60)
        Me.mskDS_CRONOGRAMA_MOTIVO_PARALISADA.TabIndex = 30
        '
        'lblFL_CRONOGRAMA_OBRA_PARALISADA
        '
        Me.lblFL_CRONOGRAMA_OBRA_PARALISADA.AutoSize = True
        Me.lblFL_CRONOGRAMA_OBRA_PARALISADA.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_CRONOGRAMA_OBRA_PARALISADA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_CRONOGRAMA_OBRA_PARALISADA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_CRONOGRAMA_OBRA_PARALISADA.Location = New System.Drawing.Point(9, 138)
        Me.lblFL_CRONOGRAMA_OBRA_PARALISADA.Name = "lblFL_CRONOGRAMA_OBRA_PARALISADA"
        Me.lblFL_CRONOGRAMA_OBRA_PARALISADA.Size = New System.Drawing.Size(224, 13)
        Me.lblFL_CRONOGRAMA_OBRA_PARALISADA.TabIndex = 28
        Me.lblFL_CRONOGRAMA_OBRA_PARALISADA.Text = "Em caso de obra pública, ela está paralisada?"
        '
        'lblFL_CRONOGRAMA_MOTIVO_ACEITO
        '
        Me.lblFL_CRONOGRAMA_MOTIVO_ACEITO.AutoSize = True
        Me.lblFL_CRONOGRAMA_MOTIVO_ACEITO.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_CRONOGRAMA_MOTIVO_ACEITO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_CRONOGRAMA_MOTIVO_ACEITO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_CRONOGRAMA_MOTIVO_ACEITO.Location = New System.Drawing.Point(41, 109)
        Me.lblFL_CRONOGRAMA_MOTIVO_ACEITO.Name = "lblFL_CRONOGRAMA_MOTIVO_ACEITO"
        Me.lblFL_CRONOGRAMA_MOTIVO_ACEITO.Size = New System.Drawing.Size(192, 13)
        Me.lblFL_CRONOGRAMA_MOTIVO_ACEITO.TabIndex = 26
        Me.lblFL_CRONOGRAMA_MOTIVO_ACEITO.Text = "O motivo foi aceito pela administração?"
        '
        'lblFL_CRONOGRAMA_FISICOFINAN
        '
        Me.lblFL_CRONOGRAMA_FISICOFINAN.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_CRONOGRAMA_FISICOFINAN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_CRONOGRAMA_FISICOFINAN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_CRONOGRAMA_FISICOFINAN.Location = New System.Drawing.Point(9, 21)
        Me.lblFL_CRONOGRAMA_FISICOFINAN.Name = "lblFL_CRONOGRAMA_FISICOFINAN"
        Me.lblFL_CRONOGRAMA_FISICOFINAN.Size = New System.Drawing.Size(519, 14)
        Me.lblFL_CRONOGRAMA_FISICOFINAN.TabIndex = 23
        Me.lblFL_CRONOGRAMA_FISICOFINAN.Text = "A execução do contrato esta de acordo com o cronograma físico- financeiro ou praz" & _
            "o de entrega pactuado?"
        '
        'ocxTab_TabPage3
        '
        Me.ocxTab_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab_TabPage3.Controls.Add(Me.fraRecebimento)
        Me.ocxTab_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.ocxTab_TabPage3.Name = "ocxTab_TabPage3"
        Me.ocxTab_TabPage3.Size = New System.Drawing.Size(692, 304)
        Me.ocxTab_TabPage3.TabIndex = 3
        Me.ocxTab_TabPage3.Text = "Recebimento"
        '
        'fraRecebimento
        '
        Me.fraRecebimento.BackColor = System.Drawing.SystemColors.Control
        Me.fraRecebimento.Controls.Add(Me.SuTabAssist4)
        Me.fraRecebimento.Controls.Add(Me.cboFL_RECEBIMENTO_EXISTE_VISTORIA)
        Me.fraRecebimento.Controls.Add(Me.cboFL_RECEBIMENTO_TERMO)
        Me.fraRecebimento.Controls.Add(Me.cboCD_RECEBIMENTO_FORMA)
        Me.fraRecebimento.Controls.Add(Me.mskDT_RECEBIMENTO)
        Me.fraRecebimento.Controls.Add(Me.trgResponsavelRecebimento)
        Me.fraRecebimento.Controls.Add(Me.lblFL_RECEBIMENTO_EXISTE_VISTORIA)
        Me.fraRecebimento.Controls.Add(Me.lblFL_RECEBIMENTO_TERMO)
        Me.fraRecebimento.Controls.Add(Me.lblCD_RECEBIMENTO_FORMA)
        Me.fraRecebimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRecebimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRecebimento.Location = New System.Drawing.Point(3, 5)
        Me.fraRecebimento.Name = "fraRecebimento"
        Me.fraRecebimento.Size = New System.Drawing.Size(682, 294)
        Me.fraRecebimento.TabIndex = 34
        Me.fraRecebimento.TabStop = False
        '
        'SuTabAssist4
        '
        Me.SuTabAssist4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist4.Location = New System.Drawing.Point(621, 275)
        Me.SuTabAssist4.Name = "SuTabAssist4"
        Me.SuTabAssist4.Size = New System.Drawing.Size(55, 13)
        Me.SuTabAssist4.TabIndex = 42
        Me.SuTabAssist4.TabObject = "ocxTab"
        Me.SuTabAssist4.TabPage = CType(3, Short)
        '
        'cboFL_RECEBIMENTO_EXISTE_VISTORIA
        '
        Me.cboFL_RECEBIMENTO_EXISTE_VISTORIA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_RECEBIMENTO_EXISTE_VISTORIA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_RECEBIMENTO_EXISTE_VISTORIA.Location = New System.Drawing.Point(381, 105)
        Me.cboFL_RECEBIMENTO_EXISTE_VISTORIA.Name = "cboFL_RECEBIMENTO_EXISTE_VISTORIA"
        Me.cboFL_RECEBIMENTO_EXISTE_VISTORIA.Size = New System.Drawing.Size(59, 21)
        Me.cboFL_RECEBIMENTO_EXISTE_VISTORIA.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFL_RECEBIMENTO_EXISTE_VISTORIA.TabIndex = 38
        '
        'cboFL_RECEBIMENTO_TERMO
        '
        Me.cboFL_RECEBIMENTO_TERMO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_RECEBIMENTO_TERMO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_RECEBIMENTO_TERMO.Location = New System.Drawing.Point(262, 73)
        Me.cboFL_RECEBIMENTO_TERMO.Name = "cboFL_RECEBIMENTO_TERMO"
        Me.cboFL_RECEBIMENTO_TERMO.Size = New System.Drawing.Size(59, 21)
        Me.cboFL_RECEBIMENTO_TERMO.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFL_RECEBIMENTO_TERMO.TabIndex = 37
        '
        'cboCD_RECEBIMENTO_FORMA
        '
        Me.cboCD_RECEBIMENTO_FORMA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCD_RECEBIMENTO_FORMA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCD_RECEBIMENTO_FORMA.Location = New System.Drawing.Point(128, 14)
        Me.cboCD_RECEBIMENTO_FORMA.Name = "cboCD_RECEBIMENTO_FORMA"
        Me.cboCD_RECEBIMENTO_FORMA.Size = New System.Drawing.Size(79, 21)
        Me.cboCD_RECEBIMENTO_FORMA.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboCD_RECEBIMENTO_FORMA.TabIndex = 34
        '
        'mskDT_RECEBIMENTO
        '
        Me.mskDT_RECEBIMENTO.Caption = "Data de Recebimento:"
        Me.mskDT_RECEBIMENTO.ConsiderNullAsZero = False
        Me.mskDT_RECEBIMENTO.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDT_RECEBIMENTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDT_RECEBIMENTO.KeyPreview = True
        Me.mskDT_RECEBIMENTO.Location = New System.Drawing.Point(12, 41)
        Me.mskDT_RECEBIMENTO.Mask = "DD/MM/YYYY"
        Me.mskDT_RECEBIMENTO.Name = "mskDT_RECEBIMENTO"
        Me.mskDT_RECEBIMENTO.Size = New System.Drawing.Size(197, 20)
        Me.mskDT_RECEBIMENTO.TabIndex = 35
        '
        'trgResponsavelRecebimento
        '
        Me.trgResponsavelRecebimento.AutoRedraw = True
        Me.trgResponsavelRecebimento.Editable = True
        Me.trgResponsavelRecebimento.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgResponsavelRecebimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgResponsavelRecebimento.Header = "Responsáveis do Recebimento"
        Me.trgResponsavelRecebimento.InsertEmptyRowOnEnter = True
        Me.trgResponsavelRecebimento.KeyPreview = True
        SuGridColumn11.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn11.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn11.Editable = True
        SuGridColumn11.Header = "Código"
        SuGridColumn11.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn11.HelpButton = True
        SuGridColumn11.LeaveIfZero = True
        SuGridColumn11.Length = 0
        SuGridColumn11.Mask = "####"
        SuGridColumn11.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.Width = 10
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn12.Header = "Nome do Responsável"
        SuGridColumn12.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn12.Length = 50
        SuGridColumn12.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn12.VListStyle = 0
        SuGridColumn12.Width = 60
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn13.Editable = True
        SuGridColumn13.Header = "Responsável é da Àrea de TI"
        SuGridColumn13.Length = 0
        SuGridColumn13.Mask = "#"
        SuGridColumn13.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem3.Data = "0"
        SuGridVListItem3.Picture = CType(resources.GetObject("SuGridVListItem3.Picture"), System.Drawing.Image)
        SuGridVListItem3.Text = ""
        SuGridVListItem4.Data = "1"
        SuGridVListItem4.Picture = CType(resources.GetObject("SuGridVListItem4.Picture"), System.Drawing.Image)
        SuGridVListItem4.Text = ""
        SuGridColumn13.VList.Add(SuGridVListItem3)
        SuGridColumn13.VList.Add(SuGridVListItem4)
        SuGridColumn13.VListCycle = True
        SuGridColumn13.VListDefault = 1
        SuGridColumn13.VListStyle = 80
        SuGridColumn13.VListTranslate = True
        SuGridColumn13.ZeroIsValid = False
        SuGrid2_Layout1.Columns.Add(SuGridColumn11)
        SuGrid2_Layout1.Columns.Add(SuGridColumn12)
        SuGrid2_Layout1.Columns.Add(SuGridColumn13)
        Me.trgResponsavelRecebimento.Layouts.Add(SuGrid2_Layout1)
        Me.trgResponsavelRecebimento.Location = New System.Drawing.Point(6, 132)
        Me.trgResponsavelRecebimento.Name = "trgResponsavelRecebimento"
        Me.trgResponsavelRecebimento.RemoveEmptyRowOnExit = True
        Me.trgResponsavelRecebimento.Size = New System.Drawing.Size(664, 157)
        Me.trgResponsavelRecebimento.TabIndex = 39
        Me.trgResponsavelRecebimento.UserLayout = False
        '
        'lblFL_RECEBIMENTO_EXISTE_VISTORIA
        '
        Me.lblFL_RECEBIMENTO_EXISTE_VISTORIA.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_RECEBIMENTO_EXISTE_VISTORIA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_RECEBIMENTO_EXISTE_VISTORIA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_RECEBIMENTO_EXISTE_VISTORIA.Location = New System.Drawing.Point(12, 108)
        Me.lblFL_RECEBIMENTO_EXISTE_VISTORIA.Name = "lblFL_RECEBIMENTO_EXISTE_VISTORIA"
        Me.lblFL_RECEBIMENTO_EXISTE_VISTORIA.Size = New System.Drawing.Size(376, 15)
        Me.lblFL_RECEBIMENTO_EXISTE_VISTORIA.TabIndex = 41
        Me.lblFL_RECEBIMENTO_EXISTE_VISTORIA.Text = "Existe vistoria que comprove a adequação do objeto aos termos contratuais?"
        '
        'lblFL_RECEBIMENTO_TERMO
        '
        Me.lblFL_RECEBIMENTO_TERMO.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_RECEBIMENTO_TERMO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_RECEBIMENTO_TERMO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_RECEBIMENTO_TERMO.Location = New System.Drawing.Point(11, 76)
        Me.lblFL_RECEBIMENTO_TERMO.Name = "lblFL_RECEBIMENTO_TERMO"
        Me.lblFL_RECEBIMENTO_TERMO.Size = New System.Drawing.Size(259, 14)
        Me.lblFL_RECEBIMENTO_TERMO.TabIndex = 36
        Me.lblFL_RECEBIMENTO_TERMO.Text = "Existe termo circunstanciado assinado pelas partes?"
        '
        'lblCD_RECEBIMENTO_FORMA
        '
        Me.lblCD_RECEBIMENTO_FORMA.BackColor = System.Drawing.SystemColors.Control
        Me.lblCD_RECEBIMENTO_FORMA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCD_RECEBIMENTO_FORMA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCD_RECEBIMENTO_FORMA.Location = New System.Drawing.Point(10, 17)
        Me.lblCD_RECEBIMENTO_FORMA.Name = "lblCD_RECEBIMENTO_FORMA"
        Me.lblCD_RECEBIMENTO_FORMA.Size = New System.Drawing.Size(125, 14)
        Me.lblCD_RECEBIMENTO_FORMA.TabIndex = 33
        Me.lblCD_RECEBIMENTO_FORMA.Text = "Forma de Recebimento:"
        '
        'ocxTab_TabPage4
        '
        Me.ocxTab_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab_TabPage4.Controls.Add(Me.fraInexecucao)
        Me.ocxTab_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab_TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.ocxTab_TabPage4.Name = "ocxTab_TabPage4"
        Me.ocxTab_TabPage4.Size = New System.Drawing.Size(692, 304)
        Me.ocxTab_TabPage4.TabIndex = 4
        Me.ocxTab_TabPage4.Text = "Inexecução"
        '
        'fraInexecucao
        '
        Me.fraInexecucao.BackColor = System.Drawing.SystemColors.Control
        Me.fraInexecucao.Controls.Add(Me.SuTabAssist5)
        Me.fraInexecucao.Controls.Add(Me.cboFL_INEXECUCAO_SANSOES)
        Me.fraInexecucao.Controls.Add(Me.cboFL_INEXECUCAO_EXISTE)
        Me.fraInexecucao.Controls.Add(Me.mskDS_INEXECUCAO_MOTIVO)
        Me.fraInexecucao.Controls.Add(Me.mskDATA_ABERTURA_PROCEDIMENTO_ADM)
        Me.fraInexecucao.Controls.Add(Me.lblFL_INEXECUCAO_SANSOES)
        Me.fraInexecucao.Controls.Add(Me.lblFL_INEXECUCAO_EXISTE)
        Me.fraInexecucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInexecucao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraInexecucao.Location = New System.Drawing.Point(3, 5)
        Me.fraInexecucao.Name = "fraInexecucao"
        Me.fraInexecucao.Size = New System.Drawing.Size(687, 295)
        Me.fraInexecucao.TabIndex = 44
        Me.fraInexecucao.TabStop = False
        '
        'SuTabAssist5
        '
        Me.SuTabAssist5.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist5.Location = New System.Drawing.Point(624, 276)
        Me.SuTabAssist5.Name = "SuTabAssist5"
        Me.SuTabAssist5.Size = New System.Drawing.Size(55, 13)
        Me.SuTabAssist5.TabIndex = 49
        Me.SuTabAssist5.TabObject = "ocxTab"
        Me.SuTabAssist5.TabPage = CType(4, Short)
        '
        'cboFL_INEXECUCAO_SANSOES
        '
        Me.cboFL_INEXECUCAO_SANSOES.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_INEXECUCAO_SANSOES.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_INEXECUCAO_SANSOES.Location = New System.Drawing.Point(132, 113)
        Me.cboFL_INEXECUCAO_SANSOES.Name = "cboFL_INEXECUCAO_SANSOES"
        Me.cboFL_INEXECUCAO_SANSOES.Size = New System.Drawing.Size(103, 21)
        Me.cboFL_INEXECUCAO_SANSOES.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFL_INEXECUCAO_SANSOES.TabIndex = 48
        '
        'cboFL_INEXECUCAO_EXISTE
        '
        Me.cboFL_INEXECUCAO_EXISTE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_INEXECUCAO_EXISTE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_INEXECUCAO_EXISTE.Location = New System.Drawing.Point(170, 15)
        Me.cboFL_INEXECUCAO_EXISTE.Name = "cboFL_INEXECUCAO_EXISTE"
        Me.cboFL_INEXECUCAO_EXISTE.Size = New System.Drawing.Size(103, 21)
        Me.cboFL_INEXECUCAO_EXISTE.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFL_INEXECUCAO_EXISTE.TabIndex = 44
        '
        'mskDS_INEXECUCAO_MOTIVO
        '
        Me.mskDS_INEXECUCAO_MOTIVO.Caption = "Motivo:"
        Me.mskDS_INEXECUCAO_MOTIVO.ConsiderNullAsZero = False
        Me.mskDS_INEXECUCAO_MOTIVO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDS_INEXECUCAO_MOTIVO.KeyPreview = True
        Me.mskDS_INEXECUCAO_MOTIVO.Location = New System.Drawing.Point(9, 48)
        Me.mskDS_INEXECUCAO_MOTIVO.MaxLength = 32767
        Me.mskDS_INEXECUCAO_MOTIVO.MultiLine = True
        Me.mskDS_INEXECUCAO_MOTIVO.Name = "mskDS_INEXECUCAO_MOTIVO"
        Me.mskDS_INEXECUCAO_MOTIVO.Size = New System.Drawing.Size(670, 55)
        Me.mskDS_INEXECUCAO_MOTIVO.TabIndex = 46
        '
        'mskDATA_ABERTURA_PROCEDIMENTO_ADM
        '
        Me.mskDATA_ABERTURA_PROCEDIMENTO_ADM.Caption = "Data de Abertura do Procedimento Administrativo:"
        Me.mskDATA_ABERTURA_PROCEDIMENTO_ADM.ConsiderNullAsZero = False
        Me.mskDATA_ABERTURA_PROCEDIMENTO_ADM.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDATA_ABERTURA_PROCEDIMENTO_ADM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDATA_ABERTURA_PROCEDIMENTO_ADM.KeyPreview = True
        Me.mskDATA_ABERTURA_PROCEDIMENTO_ADM.Location = New System.Drawing.Point(354, 16)
        Me.mskDATA_ABERTURA_PROCEDIMENTO_ADM.Mask = "DD/MM/YYYY"
        Me.mskDATA_ABERTURA_PROCEDIMENTO_ADM.Name = "mskDATA_ABERTURA_PROCEDIMENTO_ADM"
        Me.mskDATA_ABERTURA_PROCEDIMENTO_ADM.Size = New System.Drawing.Size(325, 20)
        Me.mskDATA_ABERTURA_PROCEDIMENTO_ADM.TabIndex = 45
        '
        'lblFL_INEXECUCAO_SANSOES
        '
        Me.lblFL_INEXECUCAO_SANSOES.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_INEXECUCAO_SANSOES.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_INEXECUCAO_SANSOES.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_INEXECUCAO_SANSOES.Location = New System.Drawing.Point(6, 116)
        Me.lblFL_INEXECUCAO_SANSOES.Name = "lblFL_INEXECUCAO_SANSOES"
        Me.lblFL_INEXECUCAO_SANSOES.Size = New System.Drawing.Size(120, 13)
        Me.lblFL_INEXECUCAO_SANSOES.TabIndex = 47
        Me.lblFL_INEXECUCAO_SANSOES.Text = "Aplicação de Sanções:"
        '
        'lblFL_INEXECUCAO_EXISTE
        '
        Me.lblFL_INEXECUCAO_EXISTE.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_INEXECUCAO_EXISTE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_INEXECUCAO_EXISTE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_INEXECUCAO_EXISTE.Location = New System.Drawing.Point(6, 19)
        Me.lblFL_INEXECUCAO_EXISTE.Name = "lblFL_INEXECUCAO_EXISTE"
        Me.lblFL_INEXECUCAO_EXISTE.Size = New System.Drawing.Size(160, 13)
        Me.lblFL_INEXECUCAO_EXISTE.TabIndex = 43
        Me.lblFL_INEXECUCAO_EXISTE.Text = "Houve inexecução do contrato?"
        '
        'ocxTab_TabPage5
        '
        Me.ocxTab_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab_TabPage5.Controls.Add(Me.fraCorpoTecnico)
        Me.ocxTab_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab_TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.ocxTab_TabPage5.Name = "ocxTab_TabPage5"
        Me.ocxTab_TabPage5.Size = New System.Drawing.Size(692, 304)
        Me.ocxTab_TabPage5.TabIndex = 5
        Me.ocxTab_TabPage5.Text = "Corpo técnico"
        '
        'fraCorpoTecnico
        '
        Me.fraCorpoTecnico.BackColor = System.Drawing.SystemColors.Control
        Me.fraCorpoTecnico.Controls.Add(Me.SuTabAssist6)
        Me.fraCorpoTecnico.Controls.Add(Me.cboFL_CORPOTEC_OBRACREA)
        Me.fraCorpoTecnico.Controls.Add(Me.cboFL_CORPOTEC_OBRAPREPOSTO)
        Me.fraCorpoTecnico.Controls.Add(Me.cboFL_CORPOTEC_OBRARESPONSAVEIS)
        Me.fraCorpoTecnico.Controls.Add(Me.fraCorpo)
        Me.fraCorpoTecnico.Controls.Add(Me.lblFL_CORPOTEC_OBRACREA)
        Me.fraCorpoTecnico.Controls.Add(Me.lblFL_CORPOTEC_OBRAPREPOSTO)
        Me.fraCorpoTecnico.Controls.Add(Me.lblFL_CORPOTEC_OBRARESPONSAVEIS)
        Me.fraCorpoTecnico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCorpoTecnico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCorpoTecnico.Location = New System.Drawing.Point(3, 5)
        Me.fraCorpoTecnico.Name = "fraCorpoTecnico"
        Me.fraCorpoTecnico.Size = New System.Drawing.Size(682, 296)
        Me.fraCorpoTecnico.TabIndex = 52
        Me.fraCorpoTecnico.TabStop = False
        '
        'SuTabAssist6
        '
        Me.SuTabAssist6.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist6.Location = New System.Drawing.Point(616, 280)
        Me.SuTabAssist6.Name = "SuTabAssist6"
        Me.SuTabAssist6.Size = New System.Drawing.Size(55, 13)
        Me.SuTabAssist6.TabIndex = 60
        Me.SuTabAssist6.TabObject = "ocxTab"
        Me.SuTabAssist6.TabPage = CType(5, Short)
        '
        'cboFL_CORPOTEC_OBRACREA
        '
        Me.cboFL_CORPOTEC_OBRACREA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_CORPOTEC_OBRACREA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_CORPOTEC_OBRACREA.Location = New System.Drawing.Point(492, 87)
        Me.cboFL_CORPOTEC_OBRACREA.Name = "cboFL_CORPOTEC_OBRACREA"
        Me.cboFL_CORPOTEC_OBRACREA.Size = New System.Drawing.Size(99, 21)
        Me.cboFL_CORPOTEC_OBRACREA.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFL_CORPOTEC_OBRACREA.TabIndex = 56
        '
        'cboFL_CORPOTEC_OBRAPREPOSTO
        '
        Me.cboFL_CORPOTEC_OBRAPREPOSTO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_CORPOTEC_OBRAPREPOSTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_CORPOTEC_OBRAPREPOSTO.Location = New System.Drawing.Point(492, 52)
        Me.cboFL_CORPOTEC_OBRAPREPOSTO.Name = "cboFL_CORPOTEC_OBRAPREPOSTO"
        Me.cboFL_CORPOTEC_OBRAPREPOSTO.Size = New System.Drawing.Size(99, 21)
        Me.cboFL_CORPOTEC_OBRAPREPOSTO.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFL_CORPOTEC_OBRAPREPOSTO.TabIndex = 54
        '
        'cboFL_CORPOTEC_OBRARESPONSAVEIS
        '
        Me.cboFL_CORPOTEC_OBRARESPONSAVEIS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_CORPOTEC_OBRARESPONSAVEIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_CORPOTEC_OBRARESPONSAVEIS.Location = New System.Drawing.Point(492, 15)
        Me.cboFL_CORPOTEC_OBRARESPONSAVEIS.Name = "cboFL_CORPOTEC_OBRARESPONSAVEIS"
        Me.cboFL_CORPOTEC_OBRARESPONSAVEIS.Size = New System.Drawing.Size(99, 21)
        Me.cboFL_CORPOTEC_OBRARESPONSAVEIS.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFL_CORPOTEC_OBRARESPONSAVEIS.TabIndex = 52
        '
        'fraCorpo
        '
        Me.fraCorpo.BackColor = System.Drawing.SystemColors.Control
        Me.fraCorpo.Controls.Add(Me.cboFL_CORPOTEC_OBJETOSERV)
        Me.fraCorpo.Controls.Add(Me.cboFL_CORPOTEC_CONTRATADA)
        Me.fraCorpo.Controls.Add(Me.cboFL_CORPOTEC_CESSAOMO)
        Me.fraCorpo.Controls.Add(Me.cboFL_CORPOTEC_CONTROLESERV)
        Me.fraCorpo.Controls.Add(Me.lblFL_CORPOTEC_OBJETOSERV)
        Me.fraCorpo.Controls.Add(Me.lblFL_CORPOTEC_CONTRATADA)
        Me.fraCorpo.Controls.Add(Me.lblFL_CORPOTEC_CESSAOMO)
        Me.fraCorpo.Controls.Add(Me.lblFL_CORPOTEC_CONTROLESERV)
        Me.fraCorpo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCorpo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCorpo.Location = New System.Drawing.Point(3, 133)
        Me.fraCorpo.Name = "fraCorpo"
        Me.fraCorpo.Size = New System.Drawing.Size(673, 139)
        Me.fraCorpo.TabIndex = 59
        Me.fraCorpo.TabStop = False
        '
        'cboFL_CORPOTEC_OBJETOSERV
        '
        Me.cboFL_CORPOTEC_OBJETOSERV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_CORPOTEC_OBJETOSERV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_CORPOTEC_OBJETOSERV.Location = New System.Drawing.Point(284, 19)
        Me.cboFL_CORPOTEC_OBJETOSERV.Name = "cboFL_CORPOTEC_OBJETOSERV"
        Me.cboFL_CORPOTEC_OBJETOSERV.Size = New System.Drawing.Size(59, 21)
        Me.cboFL_CORPOTEC_OBJETOSERV.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFL_CORPOTEC_OBJETOSERV.TabIndex = 59
        '
        'cboFL_CORPOTEC_CONTRATADA
        '
        Me.cboFL_CORPOTEC_CONTRATADA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_CORPOTEC_CONTRATADA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_CORPOTEC_CONTRATADA.Location = New System.Drawing.Point(284, 49)
        Me.cboFL_CORPOTEC_CONTRATADA.Name = "cboFL_CORPOTEC_CONTRATADA"
        Me.cboFL_CORPOTEC_CONTRATADA.Size = New System.Drawing.Size(59, 21)
        Me.cboFL_CORPOTEC_CONTRATADA.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFL_CORPOTEC_CONTRATADA.TabIndex = 61
        '
        'cboFL_CORPOTEC_CESSAOMO
        '
        Me.cboFL_CORPOTEC_CESSAOMO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_CORPOTEC_CESSAOMO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_CORPOTEC_CESSAOMO.Location = New System.Drawing.Point(539, 72)
        Me.cboFL_CORPOTEC_CESSAOMO.Name = "cboFL_CORPOTEC_CESSAOMO"
        Me.cboFL_CORPOTEC_CESSAOMO.Size = New System.Drawing.Size(99, 21)
        Me.cboFL_CORPOTEC_CESSAOMO.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFL_CORPOTEC_CESSAOMO.TabIndex = 63
        '
        'cboFL_CORPOTEC_CONTROLESERV
        '
        Me.cboFL_CORPOTEC_CONTROLESERV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_CORPOTEC_CONTROLESERV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_CORPOTEC_CONTROLESERV.Location = New System.Drawing.Point(329, 96)
        Me.cboFL_CORPOTEC_CONTROLESERV.Name = "cboFL_CORPOTEC_CONTROLESERV"
        Me.cboFL_CORPOTEC_CONTROLESERV.Size = New System.Drawing.Size(99, 21)
        Me.cboFL_CORPOTEC_CONTROLESERV.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFL_CORPOTEC_CONTROLESERV.TabIndex = 65
        '
        'lblFL_CORPOTEC_OBJETOSERV
        '
        Me.lblFL_CORPOTEC_OBJETOSERV.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_CORPOTEC_OBJETOSERV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_CORPOTEC_OBJETOSERV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_CORPOTEC_OBJETOSERV.Location = New System.Drawing.Point(9, 22)
        Me.lblFL_CORPOTEC_OBJETOSERV.Name = "lblFL_CORPOTEC_OBJETOSERV"
        Me.lblFL_CORPOTEC_OBJETOSERV.Size = New System.Drawing.Size(270, 13)
        Me.lblFL_CORPOTEC_OBJETOSERV.TabIndex = 58
        Me.lblFL_CORPOTEC_OBJETOSERV.Text = "O objeto da licitação refere-se à prestação de serviços?"
        '
        'lblFL_CORPOTEC_CONTRATADA
        '
        Me.lblFL_CORPOTEC_CONTRATADA.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_CORPOTEC_CONTRATADA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_CORPOTEC_CONTRATADA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_CORPOTEC_CONTRATADA.Location = New System.Drawing.Point(9, 52)
        Me.lblFL_CORPOTEC_CONTRATADA.Name = "lblFL_CORPOTEC_CONTRATADA"
        Me.lblFL_CORPOTEC_CONTRATADA.Size = New System.Drawing.Size(279, 13)
        Me.lblFL_CORPOTEC_CONTRATADA.TabIndex = 60
        Me.lblFL_CORPOTEC_CONTRATADA.Text = "Houve transferência de serviço da empresa contratada?"
        '
        'lblFL_CORPOTEC_CESSAOMO
        '
        Me.lblFL_CORPOTEC_CESSAOMO.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_CORPOTEC_CESSAOMO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_CORPOTEC_CESSAOMO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_CORPOTEC_CESSAOMO.Location = New System.Drawing.Point(9, 75)
        Me.lblFL_CORPOTEC_CESSAOMO.Name = "lblFL_CORPOTEC_CESSAOMO"
        Me.lblFL_CORPOTEC_CESSAOMO.Size = New System.Drawing.Size(530, 14)
        Me.lblFL_CORPOTEC_CESSAOMO.TabIndex = 62
        Me.lblFL_CORPOTEC_CESSAOMO.Text = "Em caso de cessão do MO o número de empregados em atividade é aquele estabelecid" & _
            "o no Edital e Contrato?"
        '
        'lblFL_CORPOTEC_CONTROLESERV
        '
        Me.lblFL_CORPOTEC_CONTROLESERV.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_CORPOTEC_CONTROLESERV.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_CORPOTEC_CONTROLESERV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_CORPOTEC_CONTROLESERV.Location = New System.Drawing.Point(9, 99)
        Me.lblFL_CORPOTEC_CONTROLESERV.Name = "lblFL_CORPOTEC_CONTROLESERV"
        Me.lblFL_CORPOTEC_CONTROLESERV.Size = New System.Drawing.Size(319, 13)
        Me.lblFL_CORPOTEC_CONTROLESERV.TabIndex = 64
        Me.lblFL_CORPOTEC_CONTROLESERV.Text = "Existe algum tipo de controle com referência ao serviço prestado?"
        '
        'lblFL_CORPOTEC_OBRACREA
        '
        Me.lblFL_CORPOTEC_OBRACREA.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_CORPOTEC_OBRACREA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_CORPOTEC_OBRACREA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_CORPOTEC_OBRACREA.Location = New System.Drawing.Point(29, 90)
        Me.lblFL_CORPOTEC_OBRACREA.Name = "lblFL_CORPOTEC_OBRACREA"
        Me.lblFL_CORPOTEC_OBRACREA.Size = New System.Drawing.Size(457, 26)
        Me.lblFL_CORPOTEC_OBRACREA.TabIndex = 55
        Me.lblFL_CORPOTEC_OBRACREA.Text = "A Administração designou fiscal, credenciado junto ao CREA, para acompanhar a exe" & _
            "cução da obra? (Lei 8.666/93, art 67)?"
        '
        'lblFL_CORPOTEC_OBRAPREPOSTO
        '
        Me.lblFL_CORPOTEC_OBRAPREPOSTO.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_CORPOTEC_OBRAPREPOSTO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_CORPOTEC_OBRAPREPOSTO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_CORPOTEC_OBRAPREPOSTO.Location = New System.Drawing.Point(179, 55)
        Me.lblFL_CORPOTEC_OBRAPREPOSTO.Name = "lblFL_CORPOTEC_OBRAPREPOSTO"
        Me.lblFL_CORPOTEC_OBRAPREPOSTO.Size = New System.Drawing.Size(307, 15)
        Me.lblFL_CORPOTEC_OBRAPREPOSTO.TabIndex = 53
        Me.lblFL_CORPOTEC_OBRAPREPOSTO.Text = "A contratada mantém preposto junto a obra para representá-la?"
        '
        'lblFL_CORPOTEC_OBRARESPONSAVEIS
        '
        Me.lblFL_CORPOTEC_OBRARESPONSAVEIS.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_CORPOTEC_OBRARESPONSAVEIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_CORPOTEC_OBRARESPONSAVEIS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_CORPOTEC_OBRARESPONSAVEIS.Location = New System.Drawing.Point(15, 18)
        Me.lblFL_CORPOTEC_OBRARESPONSAVEIS.Name = "lblFL_CORPOTEC_OBRARESPONSAVEIS"
        Me.lblFL_CORPOTEC_OBRARESPONSAVEIS.Size = New System.Drawing.Size(471, 34)
        Me.lblFL_CORPOTEC_OBRARESPONSAVEIS.TabIndex = 51
        Me.lblFL_CORPOTEC_OBRARESPONSAVEIS.Text = "O corpo técnico e os responsaveis pela obra, apresentados pela Contratada, corresp" & _
            "ondem com a relação constante no contrato?"
        '
        'ocxTab_TabPage6
        '
        Me.ocxTab_TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab_TabPage6.Controls.Add(Me.fraConferenciaMedicao)
        Me.ocxTab_TabPage6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab_TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.ocxTab_TabPage6.Name = "ocxTab_TabPage6"
        Me.ocxTab_TabPage6.Size = New System.Drawing.Size(692, 304)
        Me.ocxTab_TabPage6.TabIndex = 6
        Me.ocxTab_TabPage6.Text = "Conferência/Medição"
        '
        'fraConferenciaMedicao
        '
        Me.fraConferenciaMedicao.BackColor = System.Drawing.SystemColors.Control
        Me.fraConferenciaMedicao.Controls.Add(Me.cboFL_MEDICAO_SUPRESSAOOBRA)
        Me.fraConferenciaMedicao.Controls.Add(Me.mskNR_MEDICAO)
        Me.fraConferenciaMedicao.Controls.Add(Me.cboFL_MEDICAO_EXISTEMEDICAO)
        Me.fraConferenciaMedicao.Controls.Add(Me.mskDT_MEDICAO)
        Me.fraConferenciaMedicao.Controls.Add(Me.mskVL_MEDICAO_PERCENTUAL)
        Me.fraConferenciaMedicao.Controls.Add(Me.trgResponsavelMedicao)
        Me.fraConferenciaMedicao.Controls.Add(Me.lblFL_MEDICAO_SUPRESSAOOBRA)
        Me.fraConferenciaMedicao.Controls.Add(Me.lblFL_MEDICAO_EXISTEMEDICAO)
        Me.fraConferenciaMedicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraConferenciaMedicao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraConferenciaMedicao.Location = New System.Drawing.Point(3, 5)
        Me.fraConferenciaMedicao.Name = "fraConferenciaMedicao"
        Me.fraConferenciaMedicao.Size = New System.Drawing.Size(682, 294)
        Me.fraConferenciaMedicao.TabIndex = 69
        Me.fraConferenciaMedicao.TabStop = False
        '
        'cboFL_MEDICAO_SUPRESSAOOBRA
        '
        Me.cboFL_MEDICAO_SUPRESSAOOBRA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_MEDICAO_SUPRESSAOOBRA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_MEDICAO_SUPRESSAOOBRA.Location = New System.Drawing.Point(231, 107)
        Me.cboFL_MEDICAO_SUPRESSAOOBRA.Name = "cboFL_MEDICAO_SUPRESSAOOBRA"
        Me.cboFL_MEDICAO_SUPRESSAOOBRA.Size = New System.Drawing.Size(103, 21)
        Me.cboFL_MEDICAO_SUPRESSAOOBRA.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFL_MEDICAO_SUPRESSAOOBRA.TabIndex = 73
        '
        'mskNR_MEDICAO
        '
        Me.mskNR_MEDICAO.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskNR_MEDICAO.Caption = "Número da Medição:"
        Me.mskNR_MEDICAO.ConsiderNullAsZero = False
        Me.mskNR_MEDICAO.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskNR_MEDICAO.Enabled = False
        Me.mskNR_MEDICAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNR_MEDICAO.KeyPreview = True
        Me.mskNR_MEDICAO.Location = New System.Drawing.Point(459, 18)
        Me.mskNR_MEDICAO.Mask = "######"
        Me.mskNR_MEDICAO.Name = "mskNR_MEDICAO"
        Me.mskNR_MEDICAO.Size = New System.Drawing.Size(161, 20)
        Me.mskNR_MEDICAO.TabIndex = 70
        '
        'cboFL_MEDICAO_EXISTEMEDICAO
        '
        Me.cboFL_MEDICAO_EXISTEMEDICAO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_MEDICAO_EXISTEMEDICAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_MEDICAO_EXISTEMEDICAO.Location = New System.Drawing.Point(165, 16)
        Me.cboFL_MEDICAO_EXISTEMEDICAO.Name = "cboFL_MEDICAO_EXISTEMEDICAO"
        Me.cboFL_MEDICAO_EXISTEMEDICAO.Size = New System.Drawing.Size(59, 21)
        Me.cboFL_MEDICAO_EXISTEMEDICAO.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboFL_MEDICAO_EXISTEMEDICAO.TabIndex = 69
        '
        'mskDT_MEDICAO
        '
        Me.mskDT_MEDICAO.Caption = "Data da conferênica/medição:"
        Me.mskDT_MEDICAO.ConsiderNullAsZero = False
        Me.mskDT_MEDICAO.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDT_MEDICAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDT_MEDICAO.KeyPreview = True
        Me.mskDT_MEDICAO.Location = New System.Drawing.Point(9, 49)
        Me.mskDT_MEDICAO.Mask = "DD/MM/YYYY"
        Me.mskDT_MEDICAO.Name = "mskDT_MEDICAO"
        Me.mskDT_MEDICAO.Size = New System.Drawing.Size(240, 20)
        Me.mskDT_MEDICAO.TabIndex = 71
        '
        'mskVL_MEDICAO_PERCENTUAL
        '
        Me.mskVL_MEDICAO_PERCENTUAL.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskVL_MEDICAO_PERCENTUAL.Caption = "Percentual executado nessa medição:"
        Me.mskVL_MEDICAO_PERCENTUAL.ConsiderNullAsZero = False
        Me.mskVL_MEDICAO_PERCENTUAL.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskVL_MEDICAO_PERCENTUAL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVL_MEDICAO_PERCENTUAL.KeyPreview = True
        Me.mskVL_MEDICAO_PERCENTUAL.Location = New System.Drawing.Point(9, 80)
        Me.mskVL_MEDICAO_PERCENTUAL.Mask = "##0,00"
        Me.mskVL_MEDICAO_PERCENTUAL.Name = "mskVL_MEDICAO_PERCENTUAL"
        Me.mskVL_MEDICAO_PERCENTUAL.Size = New System.Drawing.Size(241, 20)
        Me.mskVL_MEDICAO_PERCENTUAL.TabIndex = 72
        '
        'trgResponsavelMedicao
        '
        Me.trgResponsavelMedicao.AutoRedraw = True
        Me.trgResponsavelMedicao.Editable = True
        Me.trgResponsavelMedicao.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgResponsavelMedicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgResponsavelMedicao.Header = "Responsáveis da Conferência/Medição"
        Me.trgResponsavelMedicao.InsertEmptyRowOnEnter = True
        Me.trgResponsavelMedicao.KeyPreview = True
        SuGridColumn7.Alignment = CType(1, SUControls.SUGridAlignment)
        SuGridColumn7.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "Código"
        SuGridColumn7.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn7.HelpButton = True
        SuGridColumn7.LeaveIfZero = True
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "####"
        SuGridColumn7.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 10
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn14.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn14.Header = "Nome do Responsável"
        SuGridColumn14.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn14.Length = 50
        SuGridColumn14.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.Width = 60
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.DataType = CType(1, SUControls.SUGridColumnDataType)
        SuGridColumn15.Editable = True
        SuGridColumn15.Header = "Responsável é da Àrea de TI"
        SuGridColumn15.Length = 0
        SuGridColumn15.Mask = "#"
        SuGridColumn15.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridVListItem5.Data = "0"
        SuGridVListItem5.Picture = CType(resources.GetObject("SuGridVListItem5.Picture"), System.Drawing.Image)
        SuGridVListItem5.Text = ""
        SuGridVListItem6.Data = "1"
        SuGridVListItem6.Picture = CType(resources.GetObject("SuGridVListItem6.Picture"), System.Drawing.Image)
        SuGridVListItem6.Text = ""
        SuGridColumn15.VList.Add(SuGridVListItem5)
        SuGridColumn15.VList.Add(SuGridVListItem6)
        SuGridColumn15.VListCycle = True
        SuGridColumn15.VListDefault = 1
        SuGridColumn15.VListStyle = 80
        SuGridColumn15.VListTranslate = True
        SuGridColumn15.ZeroIsValid = False
        SuGrid3_Layout1.Columns.Add(SuGridColumn7)
        SuGrid3_Layout1.Columns.Add(SuGridColumn14)
        SuGrid3_Layout1.Columns.Add(SuGridColumn15)
        Me.trgResponsavelMedicao.Layouts.Add(SuGrid3_Layout1)
        Me.trgResponsavelMedicao.Location = New System.Drawing.Point(5, 144)
        Me.trgResponsavelMedicao.Name = "trgResponsavelMedicao"
        Me.trgResponsavelMedicao.RemoveEmptyRowOnExit = True
        Me.trgResponsavelMedicao.Size = New System.Drawing.Size(672, 139)
        Me.trgResponsavelMedicao.TabIndex = 74
        Me.trgResponsavelMedicao.UserLayout = False
        '
        'lblFL_MEDICAO_SUPRESSAOOBRA
        '
        Me.lblFL_MEDICAO_SUPRESSAOOBRA.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_MEDICAO_SUPRESSAOOBRA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_MEDICAO_SUPRESSAOOBRA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_MEDICAO_SUPRESSAOOBRA.Location = New System.Drawing.Point(9, 110)
        Me.lblFL_MEDICAO_SUPRESSAOOBRA.Name = "lblFL_MEDICAO_SUPRESSAOOBRA"
        Me.lblFL_MEDICAO_SUPRESSAOOBRA.Size = New System.Drawing.Size(221, 14)
        Me.lblFL_MEDICAO_SUPRESSAOOBRA.TabIndex = 75
        Me.lblFL_MEDICAO_SUPRESSAOOBRA.Text = "Houve supressão de obra, bens ou serviços?"
        '
        'lblFL_MEDICAO_EXISTEMEDICAO
        '
        Me.lblFL_MEDICAO_EXISTEMEDICAO.BackColor = System.Drawing.SystemColors.Control
        Me.lblFL_MEDICAO_EXISTEMEDICAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFL_MEDICAO_EXISTEMEDICAO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFL_MEDICAO_EXISTEMEDICAO.Location = New System.Drawing.Point(12, 19)
        Me.lblFL_MEDICAO_EXISTEMEDICAO.Name = "lblFL_MEDICAO_EXISTEMEDICAO"
        Me.lblFL_MEDICAO_EXISTEMEDICAO.Size = New System.Drawing.Size(151, 13)
        Me.lblFL_MEDICAO_EXISTEMEDICAO.TabIndex = 68
        Me.lblFL_MEDICAO_EXISTEMEDICAO.Text = "Houve Conferência/Medição?"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.AutoSize = True
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton4.AccessKey = "C"
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Enabled = False
        SuButtonBarButton4.Text = "Consulta"
        SuButtonBarButton5.AccessKey = "I"
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Enabled = False
        SuButtonBarButton5.Text = "Imprime"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(707, 34)
        Me.sbbButtonBar.TabIndex = 0
        '
        'mskPKID
        '
        Me.mskPKID.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskPKID.Caption = "Execução:"
        Me.mskPKID.ConsiderNullAsZero = False
        Me.mskPKID.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskPKID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPKID.HelpButton = True
        Me.mskPKID.KeyPreview = True
        Me.mskPKID.Location = New System.Drawing.Point(44, 112)
        Me.mskPKID.Mask = "#######"
        Me.mskPKID.Name = "mskPKID"
        Me.mskPKID.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskPKID.Size = New System.Drawing.Size(142, 20)
        Me.mskPKID.TabIndex = 6
        '
        'frmExecucaoAudesp
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(707, 473)
        Me.Controls.Add(Me.asPainelProcesso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraAjuste)
        Me.Controls.Add(Me.ocxTab)
        Me.Controls.Add(Me.mskPKID)
        Me.HelpContextID = 990520000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(1672, 226)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmExecucaoAudesp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Execução do Ajuste"
        CType(Me.asPainelProcesso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAjuste.ResumeLayout(False)
        Me.fraAjuste.PerformLayout()
        CType(Me.mskNR_AJUSTE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDT_ANO_AJUSTE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ocxTab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTab.ResumeLayout(False)
        Me.ocxTab_TabPage0.ResumeLayout(False)
        Me.fraDadosFinanceiros.ResumeLayout(False)
        CType(Me.trgEmpenhos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTab_TabPage1.ResumeLayout(False)
        Me.fraDadosExecucao.ResumeLayout(False)
        CType(Me.mskDT_ENTREGA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTab_TabPage2.ResumeLayout(False)
        Me.fraCronograma.ResumeLayout(False)
        Me.fraCronograma.PerformLayout()
        CType(Me.mskDS_CRONOGRAMA_MOTIVO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDS_CRONOGRAMA_MOTIVO_PARALISADA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTab_TabPage3.ResumeLayout(False)
        Me.fraRecebimento.ResumeLayout(False)
        CType(Me.mskDT_RECEBIMENTO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgResponsavelRecebimento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTab_TabPage4.ResumeLayout(False)
        Me.fraInexecucao.ResumeLayout(False)
        CType(Me.mskDS_INEXECUCAO_MOTIVO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDATA_ABERTURA_PROCEDIMENTO_ADM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTab_TabPage5.ResumeLayout(False)
        Me.fraCorpoTecnico.ResumeLayout(False)
        Me.fraCorpo.ResumeLayout(False)
        Me.ocxTab_TabPage6.ResumeLayout(False)
        Me.fraConferenciaMedicao.ResumeLayout(False)
        CType(Me.mskNR_MEDICAO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDT_MEDICAO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskVL_MEDICAO_PERCENTUAL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgResponsavelMedicao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPKID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

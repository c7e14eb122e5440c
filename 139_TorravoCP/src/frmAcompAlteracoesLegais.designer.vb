Partial Class frmAcompAlteracoesLegais
    Inherits SUControls.SUForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAcompAlteracoesLegais))
      Dim SuGridLayout94 As SUControls.SUGridLayout = New SUControls.SUGridLayout
      Dim SuGridColumn502 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridColumn503 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridColumn504 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridColumn505 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridColumn506 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridColumn507 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridColumn508 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridLayout95 As SUControls.SUGridLayout = New SUControls.SUGridLayout
      Dim SuGridColumn509 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridColumn510 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridColumn511 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridLayout96 As SUControls.SUGridLayout = New SUControls.SUGridLayout
      Dim SuGridColumn512 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridColumn513 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridLayout97 As SUControls.SUGridLayout = New SUControls.SUGridLayout
      Dim SuGridColumn514 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridColumn515 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridColumn516 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridLayout98 As SUControls.SUGridLayout = New SUControls.SUGridLayout
      Dim SuGridColumn517 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridColumn518 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
      Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
      Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
      Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
      Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
      Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
      Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
      Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
      Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
      Dim SuButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
      Dim SuButtonBarButton11 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
      Dim SuGridLayout99 As SUControls.SUGridLayout = New SUControls.SUGridLayout
      Dim SuGridColumn519 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridColumn520 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridColumn521 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridColumn522 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim SuGridColumn523 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Me.SSTabAlteracaoLegal = New SUControls.SUSSTab
      Me.SSTabAlteracaoLegal_TabPage0 = New System.Windows.Forms.TabPage
      Me.fraOutrasInformacoes = New SUControls.SUFrame
      Me.lblGeral_008 = New SUControls.SULabel
      Me.lblAnoVigencia = New SUControls.SULabel
      Me.lblDataUltimoProcesso = New SUControls.SULabel
      Me.lblGeral_007 = New SUControls.SULabel
      Me.lblGeral_006 = New SUControls.SULabel
      Me.lblPossuiEmendas = New SUControls.SULabel
      Me.lblDataAlteracao = New SUControls.SULabel
      Me.lblGeral_004 = New SUControls.SULabel
      Me.fraDescricaoAlteracaoLegal = New SUControls.SUFrame
      Me.lblDescricao = New SUControls.SULabel
      Me.fraFundamentoLegalLDO = New SUControls.SUFrame
      Me.fraLDO2 = New SUControls.SUFrame
      Me.lblGeral_009 = New SUControls.SULabel
      Me.lblAnoLDO2 = New SUControls.SULabel
      Me.lblFLLDO2 = New SUControls.SULabel
      Me.lblGeral_010 = New SUControls.SULabel
      Me.lblTipoFLLDO2 = New SUControls.SULabel
      Me.lblGeral_011 = New SUControls.SULabel
      Me.fraLDO1 = New SUControls.SUFrame
      Me.lblGeral_003 = New SUControls.SULabel
      Me.lblTipoFLLDO = New SUControls.SULabel
      Me.lblGeral_005 = New SUControls.SULabel
      Me.lblFLLDO = New SUControls.SULabel
      Me.lblAnoLDO = New SUControls.SULabel
      Me.lblGeral_001 = New SUControls.SULabel
      Me.fraFundamentoLegalPPA = New SUControls.SUFrame
      Me.lblGeral_002 = New SUControls.SULabel
      Me.lblTipoFLPPA = New SUControls.SULabel
      Me.lblGeral_000 = New SUControls.SULabel
      Me.lblFLPPA = New SUControls.SULabel
      Me.SSTabAlteracaoLegal_TabPage1 = New System.Windows.Forms.TabPage
      Me.fraDescricaoHistorico = New SUControls.SUFrame
      Me.lbldsDescricaoHistorico = New SUControls.SULabel
      Me.trgHistoricos = New SUControls.SUGrid
      Me.SSTabAlteracaoLegal_TabPage2 = New System.Windows.Forms.TabPage
      Me.trgTotaisAlteracaoLegal_000 = New SUControls.SUGrid
      Me.trgTotaisAlteracaoLegal_001 = New SUControls.SUGrid
      Me.SSPanel6_001 = New SUControls.SUSSPanel
      Me.trgTotaisAlteracaoLegal_002 = New SUControls.SUGrid
      Me.trgTotaisAlteracaoLegal_003 = New SUControls.SUGrid
      Me.SSPanel6_002 = New SUControls.SUSSPanel
      Me.SSPanel7 = New SUControls.SUSSPanel
      Me.SSPanel6_000 = New SUControls.SUSSPanel
      Me.sbbButtonBar = New SUControls.SUButtonBar
      Me.tvwSituacoes = New SUControls.SUTreeView
      Me.trgDados = New SUControls.SUGrid
      CType(Me.SSTabAlteracaoLegal, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SSTabAlteracaoLegal.SuspendLayout()
      Me.SSTabAlteracaoLegal_TabPage0.SuspendLayout()
      Me.fraOutrasInformacoes.SuspendLayout()
      Me.fraDescricaoAlteracaoLegal.SuspendLayout()
      Me.fraFundamentoLegalLDO.SuspendLayout()
      Me.fraLDO2.SuspendLayout()
      Me.fraLDO1.SuspendLayout()
      Me.fraFundamentoLegalPPA.SuspendLayout()
      Me.SSTabAlteracaoLegal_TabPage1.SuspendLayout()
      Me.fraDescricaoHistorico.SuspendLayout()
      CType(Me.trgHistoricos, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SSTabAlteracaoLegal_TabPage2.SuspendLayout()
      CType(Me.trgTotaisAlteracaoLegal_000, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.trgTotaisAlteracaoLegal_001, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.trgTotaisAlteracaoLegal_002, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.trgTotaisAlteracaoLegal_003, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.trgDados, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'SSTabAlteracaoLegal
      '
      Me.SSTabAlteracaoLegal.Controls.Add(Me.SSTabAlteracaoLegal_TabPage0)
      Me.SSTabAlteracaoLegal.Controls.Add(Me.SSTabAlteracaoLegal_TabPage1)
      Me.SSTabAlteracaoLegal.Controls.Add(Me.SSTabAlteracaoLegal_TabPage2)
      Me.SSTabAlteracaoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.SSTabAlteracaoLegal.ItemSize = New System.Drawing.Size(62, 20)
      Me.SSTabAlteracaoLegal.Location = New System.Drawing.Point(248, 256)
      Me.SSTabAlteracaoLegal.Multiline = True
      Me.SSTabAlteracaoLegal.Name = "SSTabAlteracaoLegal"
      Me.SSTabAlteracaoLegal.SelectedIndex = 0
      Me.SSTabAlteracaoLegal.ShowToolTips = True
      Me.SSTabAlteracaoLegal.Size = New System.Drawing.Size(649, 285)
      Me.SSTabAlteracaoLegal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
      Me.SSTabAlteracaoLegal.Tab = CType(0, Short)
      Me.SSTabAlteracaoLegal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
      Me.SSTabAlteracaoLegal.TabIndex = 4
      Me.SSTabAlteracaoLegal.TabMaxWidth = 0.0!
      '
      'SSTabAlteracaoLegal_TabPage0
      '
      Me.SSTabAlteracaoLegal_TabPage0.BackColor = System.Drawing.SystemColors.Control
      Me.SSTabAlteracaoLegal_TabPage0.Controls.Add(Me.fraOutrasInformacoes)
      Me.SSTabAlteracaoLegal_TabPage0.Controls.Add(Me.fraDescricaoAlteracaoLegal)
      Me.SSTabAlteracaoLegal_TabPage0.Controls.Add(Me.fraFundamentoLegalLDO)
      Me.SSTabAlteracaoLegal_TabPage0.Controls.Add(Me.fraFundamentoLegalPPA)
      Me.SSTabAlteracaoLegal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.SSTabAlteracaoLegal_TabPage0.Location = New System.Drawing.Point(4, 24)
      Me.SSTabAlteracaoLegal_TabPage0.Name = "SSTabAlteracaoLegal_TabPage0"
      Me.SSTabAlteracaoLegal_TabPage0.Size = New System.Drawing.Size(641, 257)
      Me.SSTabAlteracaoLegal_TabPage0.TabIndex = 0
      Me.SSTabAlteracaoLegal_TabPage0.Text = "Dados da Alteração Legal"
      '
      'fraOutrasInformacoes
      '
      Me.fraOutrasInformacoes.BackColor = System.Drawing.SystemColors.Control
      Me.fraOutrasInformacoes.Controls.Add(Me.lblGeral_008)
      Me.fraOutrasInformacoes.Controls.Add(Me.lblAnoVigencia)
      Me.fraOutrasInformacoes.Controls.Add(Me.lblDataUltimoProcesso)
      Me.fraOutrasInformacoes.Controls.Add(Me.lblGeral_007)
      Me.fraOutrasInformacoes.Controls.Add(Me.lblGeral_006)
      Me.fraOutrasInformacoes.Controls.Add(Me.lblPossuiEmendas)
      Me.fraOutrasInformacoes.Controls.Add(Me.lblDataAlteracao)
      Me.fraOutrasInformacoes.Controls.Add(Me.lblGeral_004)
      Me.fraOutrasInformacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.fraOutrasInformacoes.ForeColor = System.Drawing.SystemColors.ControlText
      Me.fraOutrasInformacoes.Location = New System.Drawing.Point(9, 147)
      Me.fraOutrasInformacoes.Name = "fraOutrasInformacoes"
      Me.fraOutrasInformacoes.Size = New System.Drawing.Size(264, 108)
      Me.fraOutrasInformacoes.TabIndex = 17
      Me.fraOutrasInformacoes.TabStop = False
      Me.fraOutrasInformacoes.Text = " Informações Gerais "
      '
      'lblGeral_008
      '
      Me.lblGeral_008.BackColor = System.Drawing.SystemColors.Control
      Me.lblGeral_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblGeral_008.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblGeral_008.Location = New System.Drawing.Point(10, 86)
      Me.lblGeral_008.Name = "lblGeral_008"
      Me.lblGeral_008.Size = New System.Drawing.Size(125, 14)
      Me.lblGeral_008.TabIndex = 31
      Me.lblGeral_008.Text = "Exercício de Referência:"
      Me.lblGeral_008.TextAlign = System.Drawing.ContentAlignment.TopRight
      Me.lblGeral_008.Visible = False
      '
      'lblAnoVigencia
      '
      Me.lblAnoVigencia.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
      Me.lblAnoVigencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblAnoVigencia.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblAnoVigencia.Location = New System.Drawing.Point(136, 86)
      Me.lblAnoVigencia.Name = "lblAnoVigencia"
      Me.lblAnoVigencia.Size = New System.Drawing.Size(105, 17)
      Me.lblAnoVigencia.TabIndex = 30
      Me.lblAnoVigencia.Visible = False
      '
      'lblDataUltimoProcesso
      '
      Me.lblDataUltimoProcesso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
      Me.lblDataUltimoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblDataUltimoProcesso.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblDataUltimoProcesso.Location = New System.Drawing.Point(136, 64)
      Me.lblDataUltimoProcesso.Name = "lblDataUltimoProcesso"
      Me.lblDataUltimoProcesso.Size = New System.Drawing.Size(105, 17)
      Me.lblDataUltimoProcesso.TabIndex = 29
      '
      'lblGeral_007
      '
      Me.lblGeral_007.BackColor = System.Drawing.SystemColors.Control
      Me.lblGeral_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblGeral_007.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblGeral_007.Location = New System.Drawing.Point(8, 64)
      Me.lblGeral_007.Name = "lblGeral_007"
      Me.lblGeral_007.Size = New System.Drawing.Size(127, 14)
      Me.lblGeral_007.TabIndex = 28
      Me.lblGeral_007.Text = "Data do Último Processo:"
      '
      'lblGeral_006
      '
      Me.lblGeral_006.BackColor = System.Drawing.SystemColors.Control
      Me.lblGeral_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblGeral_006.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblGeral_006.Location = New System.Drawing.Point(46, 42)
      Me.lblGeral_006.Name = "lblGeral_006"
      Me.lblGeral_006.Size = New System.Drawing.Size(88, 14)
      Me.lblGeral_006.TabIndex = 21
      Me.lblGeral_006.Text = "Possui Emendas:"
      '
      'lblPossuiEmendas
      '
      Me.lblPossuiEmendas.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
      Me.lblPossuiEmendas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblPossuiEmendas.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblPossuiEmendas.Location = New System.Drawing.Point(136, 42)
      Me.lblPossuiEmendas.Name = "lblPossuiEmendas"
      Me.lblPossuiEmendas.Size = New System.Drawing.Size(104, 17)
      Me.lblPossuiEmendas.TabIndex = 20
      '
      'lblDataAlteracao
      '
      Me.lblDataAlteracao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
      Me.lblDataAlteracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblDataAlteracao.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblDataAlteracao.Location = New System.Drawing.Point(136, 20)
      Me.lblDataAlteracao.Name = "lblDataAlteracao"
      Me.lblDataAlteracao.Size = New System.Drawing.Size(105, 17)
      Me.lblDataAlteracao.TabIndex = 19
      '
      'lblGeral_004
      '
      Me.lblGeral_004.BackColor = System.Drawing.SystemColors.Control
      Me.lblGeral_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblGeral_004.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblGeral_004.Location = New System.Drawing.Point(38, 20)
      Me.lblGeral_004.Name = "lblGeral_004"
      Me.lblGeral_004.Size = New System.Drawing.Size(97, 14)
      Me.lblGeral_004.TabIndex = 18
      Me.lblGeral_004.Text = "Data da Alteração:"
      '
      'fraDescricaoAlteracaoLegal
      '
      Me.fraDescricaoAlteracaoLegal.BackColor = System.Drawing.SystemColors.Control
      Me.fraDescricaoAlteracaoLegal.Controls.Add(Me.lblDescricao)
      Me.fraDescricaoAlteracaoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.fraDescricaoAlteracaoLegal.ForeColor = System.Drawing.SystemColors.ControlText
      Me.fraDescricaoAlteracaoLegal.Location = New System.Drawing.Point(9, 3)
      Me.fraDescricaoAlteracaoLegal.Name = "fraDescricaoAlteracaoLegal"
      Me.fraDescricaoAlteracaoLegal.Size = New System.Drawing.Size(631, 63)
      Me.fraDescricaoAlteracaoLegal.TabIndex = 13
      Me.fraDescricaoAlteracaoLegal.TabStop = False
      Me.fraDescricaoAlteracaoLegal.Text = " Descrição "
      '
      'lblDescricao
      '
      Me.lblDescricao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
      Me.lblDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblDescricao.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblDescricao.Location = New System.Drawing.Point(14, 18)
      Me.lblDescricao.Name = "lblDescricao"
      Me.lblDescricao.Size = New System.Drawing.Size(583, 40)
      Me.lblDescricao.TabIndex = 14
      Me.lblDescricao.Text = resources.GetString("lblDescricao.Text")
      '
      'fraFundamentoLegalLDO
      '
      Me.fraFundamentoLegalLDO.BackColor = System.Drawing.SystemColors.Control
      Me.fraFundamentoLegalLDO.Controls.Add(Me.fraLDO2)
      Me.fraFundamentoLegalLDO.Controls.Add(Me.fraLDO1)
      Me.fraFundamentoLegalLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.fraFundamentoLegalLDO.ForeColor = System.Drawing.SystemColors.ControlText
      Me.fraFundamentoLegalLDO.Location = New System.Drawing.Point(288, 68)
      Me.fraFundamentoLegalLDO.Name = "fraFundamentoLegalLDO"
      Me.fraFundamentoLegalLDO.Size = New System.Drawing.Size(345, 187)
      Me.fraFundamentoLegalLDO.TabIndex = 32
      Me.fraFundamentoLegalLDO.TabStop = False
      Me.fraFundamentoLegalLDO.Text = " Fundamento Legal - LDO "
      '
      'fraLDO2
      '
      Me.fraLDO2.BackColor = System.Drawing.SystemColors.Control
      Me.fraLDO2.Controls.Add(Me.lblGeral_009)
      Me.fraLDO2.Controls.Add(Me.lblAnoLDO2)
      Me.fraLDO2.Controls.Add(Me.lblFLLDO2)
      Me.fraLDO2.Controls.Add(Me.lblGeral_010)
      Me.fraLDO2.Controls.Add(Me.lblTipoFLLDO2)
      Me.fraLDO2.Controls.Add(Me.lblGeral_011)
      Me.fraLDO2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.fraLDO2.ForeColor = System.Drawing.SystemColors.ControlText
      Me.fraLDO2.Location = New System.Drawing.Point(16, 102)
      Me.fraLDO2.Name = "fraLDO2"
      Me.fraLDO2.Size = New System.Drawing.Size(313, 79)
      Me.fraLDO2.TabIndex = 39
      Me.fraLDO2.TabStop = False
      Me.fraLDO2.Text = "Exercício: 2015"
      '
      'lblGeral_009
      '
      Me.lblGeral_009.BackColor = System.Drawing.SystemColors.Control
      Me.lblGeral_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblGeral_009.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblGeral_009.Location = New System.Drawing.Point(45, 59)
      Me.lblGeral_009.Name = "lblGeral_009"
      Me.lblGeral_009.Size = New System.Drawing.Size(70, 14)
      Me.lblGeral_009.TabIndex = 45
      Me.lblGeral_009.Text = "Ano da LDO:"
      Me.lblGeral_009.Visible = False
      '
      'lblAnoLDO2
      '
      Me.lblAnoLDO2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
      Me.lblAnoLDO2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblAnoLDO2.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblAnoLDO2.Location = New System.Drawing.Point(116, 60)
      Me.lblAnoLDO2.Name = "lblAnoLDO2"
      Me.lblAnoLDO2.Size = New System.Drawing.Size(138, 17)
      Me.lblAnoLDO2.TabIndex = 44
      Me.lblAnoLDO2.Visible = False
      '
      'lblFLLDO2
      '
      Me.lblFLLDO2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
      Me.lblFLLDO2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblFLLDO2.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblFLLDO2.Location = New System.Drawing.Point(116, 16)
      Me.lblFLLDO2.Name = "lblFLLDO2"
      Me.lblFLLDO2.Size = New System.Drawing.Size(137, 17)
      Me.lblFLLDO2.TabIndex = 43
      '
      'lblGeral_010
      '
      Me.lblGeral_010.BackColor = System.Drawing.SystemColors.Control
      Me.lblGeral_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblGeral_010.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblGeral_010.Location = New System.Drawing.Point(67, 16)
      Me.lblGeral_010.Name = "lblGeral_010"
      Me.lblGeral_010.Size = New System.Drawing.Size(47, 14)
      Me.lblGeral_010.TabIndex = 42
      Me.lblGeral_010.Text = "Número:"
      '
      'lblTipoFLLDO2
      '
      Me.lblTipoFLLDO2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
      Me.lblTipoFLLDO2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblTipoFLLDO2.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblTipoFLLDO2.Location = New System.Drawing.Point(116, 37)
      Me.lblTipoFLLDO2.Name = "lblTipoFLLDO2"
      Me.lblTipoFLLDO2.Size = New System.Drawing.Size(138, 17)
      Me.lblTipoFLLDO2.TabIndex = 41
      '
      'lblGeral_011
      '
      Me.lblGeral_011.BackColor = System.Drawing.SystemColors.Control
      Me.lblGeral_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblGeral_011.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblGeral_011.Location = New System.Drawing.Point(82, 37)
      Me.lblGeral_011.Name = "lblGeral_011"
      Me.lblGeral_011.Size = New System.Drawing.Size(32, 14)
      Me.lblGeral_011.TabIndex = 40
      Me.lblGeral_011.Text = "Tipo:"
      '
      'fraLDO1
      '
      Me.fraLDO1.BackColor = System.Drawing.SystemColors.Control
      Me.fraLDO1.Controls.Add(Me.lblGeral_003)
      Me.fraLDO1.Controls.Add(Me.lblTipoFLLDO)
      Me.fraLDO1.Controls.Add(Me.lblGeral_005)
      Me.fraLDO1.Controls.Add(Me.lblFLLDO)
      Me.fraLDO1.Controls.Add(Me.lblAnoLDO)
      Me.fraLDO1.Controls.Add(Me.lblGeral_001)
      Me.fraLDO1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.fraLDO1.ForeColor = System.Drawing.SystemColors.ControlText
      Me.fraLDO1.Location = New System.Drawing.Point(16, 17)
      Me.fraLDO1.Name = "fraLDO1"
      Me.fraLDO1.Size = New System.Drawing.Size(313, 81)
      Me.fraLDO1.TabIndex = 32
      Me.fraLDO1.TabStop = False
      Me.fraLDO1.Text = "Exercício: 2014"
      '
      'lblGeral_003
      '
      Me.lblGeral_003.BackColor = System.Drawing.SystemColors.Control
      Me.lblGeral_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblGeral_003.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblGeral_003.Location = New System.Drawing.Point(81, 37)
      Me.lblGeral_003.Name = "lblGeral_003"
      Me.lblGeral_003.Size = New System.Drawing.Size(32, 14)
      Me.lblGeral_003.TabIndex = 38
      Me.lblGeral_003.Text = "Tipo:"
      '
      'lblTipoFLLDO
      '
      Me.lblTipoFLLDO.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
      Me.lblTipoFLLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblTipoFLLDO.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblTipoFLLDO.Location = New System.Drawing.Point(116, 37)
      Me.lblTipoFLLDO.Name = "lblTipoFLLDO"
      Me.lblTipoFLLDO.Size = New System.Drawing.Size(138, 17)
      Me.lblTipoFLLDO.TabIndex = 37
      '
      'lblGeral_005
      '
      Me.lblGeral_005.BackColor = System.Drawing.SystemColors.Control
      Me.lblGeral_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblGeral_005.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblGeral_005.Location = New System.Drawing.Point(66, 16)
      Me.lblGeral_005.Name = "lblGeral_005"
      Me.lblGeral_005.Size = New System.Drawing.Size(47, 14)
      Me.lblGeral_005.TabIndex = 36
      Me.lblGeral_005.Text = "Número:"
      '
      'lblFLLDO
      '
      Me.lblFLLDO.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
      Me.lblFLLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblFLLDO.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblFLLDO.Location = New System.Drawing.Point(116, 15)
      Me.lblFLLDO.Name = "lblFLLDO"
      Me.lblFLLDO.Size = New System.Drawing.Size(137, 17)
      Me.lblFLLDO.TabIndex = 35
      '
      'lblAnoLDO
      '
      Me.lblAnoLDO.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
      Me.lblAnoLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblAnoLDO.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblAnoLDO.Location = New System.Drawing.Point(116, 60)
      Me.lblAnoLDO.Name = "lblAnoLDO"
      Me.lblAnoLDO.Size = New System.Drawing.Size(138, 17)
      Me.lblAnoLDO.TabIndex = 34
      Me.lblAnoLDO.Visible = False
      '
      'lblGeral_001
      '
      Me.lblGeral_001.BackColor = System.Drawing.SystemColors.Control
      Me.lblGeral_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblGeral_001.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblGeral_001.Location = New System.Drawing.Point(43, 59)
      Me.lblGeral_001.Name = "lblGeral_001"
      Me.lblGeral_001.Size = New System.Drawing.Size(70, 14)
      Me.lblGeral_001.TabIndex = 33
      Me.lblGeral_001.Text = "Ano da LDO:"
      Me.lblGeral_001.Visible = False
      '
      'fraFundamentoLegalPPA
      '
      Me.fraFundamentoLegalPPA.BackColor = System.Drawing.SystemColors.Control
      Me.fraFundamentoLegalPPA.Controls.Add(Me.lblGeral_002)
      Me.fraFundamentoLegalPPA.Controls.Add(Me.lblTipoFLPPA)
      Me.fraFundamentoLegalPPA.Controls.Add(Me.lblGeral_000)
      Me.fraFundamentoLegalPPA.Controls.Add(Me.lblFLPPA)
      Me.fraFundamentoLegalPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.fraFundamentoLegalPPA.ForeColor = System.Drawing.SystemColors.ControlText
      Me.fraFundamentoLegalPPA.Location = New System.Drawing.Point(9, 68)
      Me.fraFundamentoLegalPPA.Name = "fraFundamentoLegalPPA"
      Me.fraFundamentoLegalPPA.Size = New System.Drawing.Size(264, 69)
      Me.fraFundamentoLegalPPA.TabIndex = 7
      Me.fraFundamentoLegalPPA.TabStop = False
      Me.fraFundamentoLegalPPA.Text = " Fundamento Legal - PPA"
      '
      'lblGeral_002
      '
      Me.lblGeral_002.BackColor = System.Drawing.SystemColors.Control
      Me.lblGeral_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblGeral_002.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblGeral_002.Location = New System.Drawing.Point(47, 40)
      Me.lblGeral_002.Name = "lblGeral_002"
      Me.lblGeral_002.Size = New System.Drawing.Size(31, 14)
      Me.lblGeral_002.TabIndex = 11
      Me.lblGeral_002.Text = "Tipo:"
      '
      'lblTipoFLPPA
      '
      Me.lblTipoFLPPA.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
      Me.lblTipoFLPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblTipoFLPPA.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblTipoFLPPA.Location = New System.Drawing.Point(80, 40)
      Me.lblTipoFLPPA.Name = "lblTipoFLPPA"
      Me.lblTipoFLPPA.Size = New System.Drawing.Size(138, 17)
      Me.lblTipoFLPPA.TabIndex = 10
      '
      'lblGeral_000
      '
      Me.lblGeral_000.BackColor = System.Drawing.SystemColors.Control
      Me.lblGeral_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblGeral_000.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblGeral_000.Location = New System.Drawing.Point(31, 19)
      Me.lblGeral_000.Name = "lblGeral_000"
      Me.lblGeral_000.Size = New System.Drawing.Size(47, 14)
      Me.lblGeral_000.TabIndex = 9
      Me.lblGeral_000.Text = "Número:"
      '
      'lblFLPPA
      '
      Me.lblFLPPA.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
      Me.lblFLPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblFLPPA.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblFLPPA.Location = New System.Drawing.Point(80, 19)
      Me.lblFLPPA.Name = "lblFLPPA"
      Me.lblFLPPA.Size = New System.Drawing.Size(137, 17)
      Me.lblFLPPA.TabIndex = 8
      Me.lblFLPPA.Text = "1234567890123456789012"
      '
      'SSTabAlteracaoLegal_TabPage1
      '
      Me.SSTabAlteracaoLegal_TabPage1.BackColor = System.Drawing.SystemColors.Control
      Me.SSTabAlteracaoLegal_TabPage1.Controls.Add(Me.fraDescricaoHistorico)
      Me.SSTabAlteracaoLegal_TabPage1.Controls.Add(Me.trgHistoricos)
      Me.SSTabAlteracaoLegal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.SSTabAlteracaoLegal_TabPage1.Location = New System.Drawing.Point(4, 24)
      Me.SSTabAlteracaoLegal_TabPage1.Name = "SSTabAlteracaoLegal_TabPage1"
      Me.SSTabAlteracaoLegal_TabPage1.Size = New System.Drawing.Size(641, 257)
      Me.SSTabAlteracaoLegal_TabPage1.TabIndex = 1
      Me.SSTabAlteracaoLegal_TabPage1.Text = "Histórico da Alteração Legal"
      '
      'fraDescricaoHistorico
      '
      Me.fraDescricaoHistorico.BackColor = System.Drawing.SystemColors.Control
      Me.fraDescricaoHistorico.Controls.Add(Me.lbldsDescricaoHistorico)
      Me.fraDescricaoHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.fraDescricaoHistorico.ForeColor = System.Drawing.SystemColors.ControlText
      Me.fraDescricaoHistorico.Location = New System.Drawing.Point(8, 170)
      Me.fraDescricaoHistorico.Name = "fraDescricaoHistorico"
      Me.fraDescricaoHistorico.Size = New System.Drawing.Size(633, 69)
      Me.fraDescricaoHistorico.TabIndex = 15
      Me.fraDescricaoHistorico.TabStop = False
      Me.fraDescricaoHistorico.Text = " Motivo "
      '
      'lbldsDescricaoHistorico
      '
      Me.lbldsDescricaoHistorico.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
      Me.lbldsDescricaoHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lbldsDescricaoHistorico.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lbldsDescricaoHistorico.Location = New System.Drawing.Point(14, 18)
      Me.lbldsDescricaoHistorico.Name = "lbldsDescricaoHistorico"
      Me.lbldsDescricaoHistorico.Size = New System.Drawing.Size(590, 40)
      Me.lbldsDescricaoHistorico.TabIndex = 16
      '
      'trgHistoricos
      '
      Me.trgHistoricos.AutoRedraw = True
      Me.trgHistoricos.BackColor = System.Drawing.Color.White
      Me.trgHistoricos.DataMode = SUControls.SUGridDataMode.Manual
      Me.trgHistoricos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
      Me.trgHistoricos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.trgHistoricos.HeaderAlign = SUControls.SUGridAlignment.Left
      Me.trgHistoricos.KeyPreview = True
      SuGridColumn502.Alignment = SUControls.SUGridAlignment.Center
      SuGridColumn502.ColumnType = SUControls.SUGridColumnType.Text
      SuGridColumn502.DataType = SUControls.SUGridColumnDataType.TypeNumeric
      SuGridColumn502.Field = "cdHistorico"
      SuGridColumn502.Header = "Histórico"
      SuGridColumn502.HeaderAlign = SUControls.SUGridAlignment.Center
      SuGridColumn502.Length = 0
      SuGridColumn502.Mask = "######"
      SuGridColumn502.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn502.VListStyle = 0
      SuGridColumn502.Width = 7
      SuGridColumn502.ZeroIsValid = False
      SuGridColumn503.Alignment = SUControls.SUGridAlignment.Left
      SuGridColumn503.ColumnType = SUControls.SUGridColumnType.Text
      SuGridColumn503.DataType = SUControls.SUGridColumnDataType.TypeDate
      SuGridColumn503.Field = "dtProcesso"
      SuGridColumn503.Header = "Data do Processo"
      SuGridColumn503.HeaderAlign = SUControls.SUGridAlignment.Left
      SuGridColumn503.Mask = "DD/MM/YYYY"
      SuGridColumn503.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn503.VListStyle = 0
      SuGridColumn503.Width = 16
      SuGridColumn503.ZeroIsValid = False
      SuGridColumn504.Alignment = SUControls.SUGridAlignment.Left
      SuGridColumn504.ColumnType = SUControls.SUGridColumnType.Text
      SuGridColumn504.Field = "dsHistorico"
      SuGridColumn504.Header = "Resumo"
      SuGridColumn504.HeaderAlign = SUControls.SUGridAlignment.Left
      SuGridColumn504.Mask = "&&&&&"
      SuGridColumn504.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn504.VListStyle = 0
      SuGridColumn504.Width = 35
      SuGridColumn504.ZeroIsValid = False
      SuGridColumn505.Alignment = SUControls.SUGridAlignment.Left
      SuGridColumn505.ColumnType = SUControls.SUGridColumnType.Text
      SuGridColumn505.Field = "idStatus"
      SuGridColumn505.Header = "Situação"
      SuGridColumn505.HeaderAlign = SUControls.SUGridAlignment.Left
      SuGridColumn505.Mask = "&&&&&"
      SuGridColumn505.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn505.VListStyle = 0
      SuGridColumn505.Width = 25
      SuGridColumn505.ZeroIsValid = False
      SuGridColumn506.Alignment = SUControls.SUGridAlignment.Center
      SuGridColumn506.ColumnType = SUControls.SUGridColumnType.Text
      SuGridColumn506.DataType = SUControls.SUGridColumnDataType.TypeNumeric
      SuGridColumn506.Field = "cdUsuario"
      SuGridColumn506.Header = "Usuário"
      SuGridColumn506.HeaderAlign = SUControls.SUGridAlignment.Center
      SuGridColumn506.Length = 0
      SuGridColumn506.Mask = "######"
      SuGridColumn506.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn506.VListStyle = 0
      SuGridColumn506.Width = 6
      SuGridColumn506.ZeroIsValid = False
      SuGridColumn507.Alignment = SUControls.SUGridAlignment.Left
      SuGridColumn507.ColumnType = SUControls.SUGridColumnType.Text
      SuGridColumn507.Field = "nmUsuario"
      SuGridColumn507.Header = "Nome do Usuário"
      SuGridColumn507.HeaderAlign = SUControls.SUGridAlignment.Left
      SuGridColumn507.Mask = "&&&&&"
      SuGridColumn507.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn507.VListStyle = 0
      SuGridColumn507.ZeroIsValid = False
      SuGridColumn508.Alignment = SUControls.SUGridAlignment.Left
      SuGridColumn508.ColumnType = SUControls.SUGridColumnType.Text
      SuGridColumn508.DataType = SUControls.SUGridColumnDataType.TypeDate
      SuGridColumn508.Field = "dtHistorico"
      SuGridColumn508.Header = "Data do Histórico"
      SuGridColumn508.HeaderAlign = SUControls.SUGridAlignment.Left
      SuGridColumn508.Mask = "DD/MM/YYYY"
      SuGridColumn508.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn508.VListStyle = 0
      SuGridColumn508.Width = 17
      SuGridColumn508.ZeroIsValid = False
      SuGridLayout94.Columns.Add(SuGridColumn502)
      SuGridLayout94.Columns.Add(SuGridColumn503)
      SuGridLayout94.Columns.Add(SuGridColumn504)
      SuGridLayout94.Columns.Add(SuGridColumn505)
      SuGridLayout94.Columns.Add(SuGridColumn506)
      SuGridLayout94.Columns.Add(SuGridColumn507)
      SuGridLayout94.Columns.Add(SuGridColumn508)
      Me.trgHistoricos.Layouts.Add(SuGridLayout94)
      Me.trgHistoricos.LineInsertType = SUControls.SUGridLineInsertType.Manual
      Me.trgHistoricos.Location = New System.Drawing.Point(8, 8)
      Me.trgHistoricos.Name = "trgHistoricos"
      Me.trgHistoricos.RemoveEmptyRowOnExit = True
      Me.trgHistoricos.Size = New System.Drawing.Size(632, 160)
      Me.trgHistoricos.TabIndex = 5
      '
      'SSTabAlteracaoLegal_TabPage2
      '
      Me.SSTabAlteracaoLegal_TabPage2.BackColor = System.Drawing.SystemColors.Control
      Me.SSTabAlteracaoLegal_TabPage2.Controls.Add(Me.trgTotaisAlteracaoLegal_000)
      Me.SSTabAlteracaoLegal_TabPage2.Controls.Add(Me.trgTotaisAlteracaoLegal_001)
      Me.SSTabAlteracaoLegal_TabPage2.Controls.Add(Me.SSPanel6_001)
      Me.SSTabAlteracaoLegal_TabPage2.Controls.Add(Me.trgTotaisAlteracaoLegal_002)
      Me.SSTabAlteracaoLegal_TabPage2.Controls.Add(Me.trgTotaisAlteracaoLegal_003)
      Me.SSTabAlteracaoLegal_TabPage2.Controls.Add(Me.SSPanel6_002)
      Me.SSTabAlteracaoLegal_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.SSTabAlteracaoLegal_TabPage2.Location = New System.Drawing.Point(4, 24)
      Me.SSTabAlteracaoLegal_TabPage2.Name = "SSTabAlteracaoLegal_TabPage2"
      Me.SSTabAlteracaoLegal_TabPage2.Size = New System.Drawing.Size(641, 257)
      Me.SSTabAlteracaoLegal_TabPage2.TabIndex = 2
      Me.SSTabAlteracaoLegal_TabPage2.Text = "Totais"
      '
      'trgTotaisAlteracaoLegal_000
      '
      Me.trgTotaisAlteracaoLegal_000.AutoRedraw = True
      Me.trgTotaisAlteracaoLegal_000.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
      Me.trgTotaisAlteracaoLegal_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.trgTotaisAlteracaoLegal_000.Header = "Valores da Alteração Legal"
      Me.trgTotaisAlteracaoLegal_000.KeyPreview = True
      SuGridColumn509.Alignment = SUControls.SUGridAlignment.Left
      SuGridColumn509.HeaderAlign = SUControls.SUGridAlignment.Left
      SuGridColumn509.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn509.VListStyle = 0
      SuGridColumn509.Width = 12
      SuGridColumn509.ZeroIsValid = False
      SuGridColumn510.Alignment = SUControls.SUGridAlignment.Center
      SuGridColumn510.DataType = SUControls.SUGridColumnDataType.TypeNumeric
      SuGridColumn510.FetchAttributes = True
      SuGridColumn510.Header = "Estimativas"
      SuGridColumn510.Length = 0
      SuGridColumn510.Mask = "#,###,###,###,##0.00"
      SuGridColumn510.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn510.VListStyle = 0
      SuGridColumn510.Width = 20
      SuGridColumn510.ZeroIsValid = False
      SuGridColumn511.Alignment = SUControls.SUGridAlignment.Center
      SuGridColumn511.DataType = SUControls.SUGridColumnDataType.TypeNumeric
      SuGridColumn511.FetchAttributes = True
      SuGridColumn511.Header = "Metas"
      SuGridColumn511.Length = 0
      SuGridColumn511.Mask = "#,###,###,###,##0.00"
      SuGridColumn511.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn511.VListStyle = 0
      SuGridColumn511.Width = 20
      SuGridColumn511.ZeroIsValid = False
      SuGridLayout95.Columns.Add(SuGridColumn509)
      SuGridLayout95.Columns.Add(SuGridColumn510)
      SuGridLayout95.Columns.Add(SuGridColumn511)
      Me.trgTotaisAlteracaoLegal_000.Layouts.Add(SuGridLayout95)
      Me.trgTotaisAlteracaoLegal_000.LineInsertType = SUControls.SUGridLineInsertType.Manual
      Me.trgTotaisAlteracaoLegal_000.Location = New System.Drawing.Point(25, 33)
      Me.trgTotaisAlteracaoLegal_000.Name = "trgTotaisAlteracaoLegal_000"
      Me.trgTotaisAlteracaoLegal_000.RemoveEmptyRowOnExit = True
      Me.trgTotaisAlteracaoLegal_000.Size = New System.Drawing.Size(342, 121)
      Me.trgTotaisAlteracaoLegal_000.TabIndex = 22
      Me.trgTotaisAlteracaoLegal_000.TabStop = False
      Me.trgTotaisAlteracaoLegal_000.UserLayout = False
      '
      'trgTotaisAlteracaoLegal_001
      '
      Me.trgTotaisAlteracaoLegal_001.AutoRedraw = True
      Me.trgTotaisAlteracaoLegal_001.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
      Me.trgTotaisAlteracaoLegal_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.trgTotaisAlteracaoLegal_001.Header = "Previsão dos Valores Atualizados"
      Me.trgTotaisAlteracaoLegal_001.KeyPreview = True
      SuGridColumn512.Alignment = SUControls.SUGridAlignment.Center
      SuGridColumn512.DataType = SUControls.SUGridColumnDataType.TypeNumeric
      SuGridColumn512.FetchAttributes = True
      SuGridColumn512.Header = "Estimativas"
      SuGridColumn512.Length = 0
      SuGridColumn512.Mask = "#,###,###,###,##0.00"
      SuGridColumn512.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn512.VListStyle = 0
      SuGridColumn512.Width = 20
      SuGridColumn512.ZeroIsValid = False
      SuGridColumn513.Alignment = SUControls.SUGridAlignment.Center
      SuGridColumn513.DataType = SUControls.SUGridColumnDataType.TypeNumeric
      SuGridColumn513.FetchAttributes = True
      SuGridColumn513.Header = "Metas"
      SuGridColumn513.Length = 0
      SuGridColumn513.Mask = "#,###,###,###,##0.00"
      SuGridColumn513.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn513.VListStyle = 0
      SuGridColumn513.Width = 20
      SuGridColumn513.ZeroIsValid = False
      SuGridLayout96.Columns.Add(SuGridColumn512)
      SuGridLayout96.Columns.Add(SuGridColumn513)
      Me.trgTotaisAlteracaoLegal_001.Layouts.Add(SuGridLayout96)
      Me.trgTotaisAlteracaoLegal_001.LineInsertType = SUControls.SUGridLineInsertType.Manual
      Me.trgTotaisAlteracaoLegal_001.Location = New System.Drawing.Point(376, 33)
      Me.trgTotaisAlteracaoLegal_001.Name = "trgTotaisAlteracaoLegal_001"
      Me.trgTotaisAlteracaoLegal_001.RemoveEmptyRowOnExit = True
      Me.trgTotaisAlteracaoLegal_001.Size = New System.Drawing.Size(260, 121)
      Me.trgTotaisAlteracaoLegal_001.TabIndex = 23
      Me.trgTotaisAlteracaoLegal_001.TabStop = False
      Me.trgTotaisAlteracaoLegal_001.UserLayout = False
      '
      'SSPanel6_001
      '
      Me.SSPanel6_001.Alignment = VBLibrary.Threed.Constants_Alignment.[Centre]
      Me.SSPanel6_001.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
      Me.SSPanel6_001.BackStyle = VBLibrary.Threed.Constants_BackStyle.Opaque
      Me.SSPanel6_001.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
      Me.SSPanel6_001.FloodType = VBLibrary.Threed.Constants_FloodType.None
      Me.SSPanel6_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.SSPanel6_001.ForeColor = System.Drawing.SystemColors.ControlText
      Me.SSPanel6_001.Location = New System.Drawing.Point(21, 7)
      Me.SSPanel6_001.Name = "SSPanel6_001"
      Me.SSPanel6_001.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Stretch
      Me.SSPanel6_001.Size = New System.Drawing.Size(622, 25)
      Me.SSPanel6_001.TabIndex = 24
      Me.SSPanel6_001.Text = "PPA"
      Me.SSPanel6_001.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'trgTotaisAlteracaoLegal_002
      '
      Me.trgTotaisAlteracaoLegal_002.AutoRedraw = True
      Me.trgTotaisAlteracaoLegal_002.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
      Me.trgTotaisAlteracaoLegal_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.trgTotaisAlteracaoLegal_002.Header = "Valores da Alteração Legal"
      Me.trgTotaisAlteracaoLegal_002.KeyPreview = True
      SuGridColumn514.Alignment = SUControls.SUGridAlignment.Left
      SuGridColumn514.HeaderAlign = SUControls.SUGridAlignment.Left
      SuGridColumn514.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn514.VListStyle = 0
      SuGridColumn514.Width = 12
      SuGridColumn514.ZeroIsValid = False
      SuGridColumn515.Alignment = SUControls.SUGridAlignment.Center
      SuGridColumn515.DataType = SUControls.SUGridColumnDataType.TypeNumeric
      SuGridColumn515.Header = "Estimativas"
      SuGridColumn515.Length = 0
      SuGridColumn515.Mask = "#,###,###,###,##0.00"
      SuGridColumn515.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn515.VListStyle = 0
      SuGridColumn515.Width = 20
      SuGridColumn515.ZeroIsValid = False
      SuGridColumn516.Alignment = SUControls.SUGridAlignment.Center
      SuGridColumn516.DataType = SUControls.SUGridColumnDataType.TypeNumeric
      SuGridColumn516.Header = "Metas"
      SuGridColumn516.Length = 0
      SuGridColumn516.Mask = "#,###,###,###,##0.00"
      SuGridColumn516.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn516.VListStyle = 0
      SuGridColumn516.Width = 20
      SuGridColumn516.ZeroIsValid = False
      SuGridLayout97.Columns.Add(SuGridColumn514)
      SuGridLayout97.Columns.Add(SuGridColumn515)
      SuGridLayout97.Columns.Add(SuGridColumn516)
      Me.trgTotaisAlteracaoLegal_002.Layouts.Add(SuGridLayout97)
      Me.trgTotaisAlteracaoLegal_002.LineInsertType = SUControls.SUGridLineInsertType.Manual
      Me.trgTotaisAlteracaoLegal_002.Location = New System.Drawing.Point(25, 184)
      Me.trgTotaisAlteracaoLegal_002.Name = "trgTotaisAlteracaoLegal_002"
      Me.trgTotaisAlteracaoLegal_002.RemoveEmptyRowOnExit = True
      Me.trgTotaisAlteracaoLegal_002.Size = New System.Drawing.Size(342, 67)
      Me.trgTotaisAlteracaoLegal_002.TabIndex = 25
      Me.trgTotaisAlteracaoLegal_002.TabStop = False
      Me.trgTotaisAlteracaoLegal_002.UserLayout = False
      '
      'trgTotaisAlteracaoLegal_003
      '
      Me.trgTotaisAlteracaoLegal_003.AutoRedraw = True
      Me.trgTotaisAlteracaoLegal_003.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
      Me.trgTotaisAlteracaoLegal_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.trgTotaisAlteracaoLegal_003.Header = "Previsão dos Valores Atualizados"
      Me.trgTotaisAlteracaoLegal_003.KeyPreview = True
      SuGridColumn517.Alignment = SUControls.SUGridAlignment.Center
      SuGridColumn517.DataType = SUControls.SUGridColumnDataType.TypeNumeric
      SuGridColumn517.Header = "Estimativas"
      SuGridColumn517.Length = 0
      SuGridColumn517.Mask = "#,###,###,###,##0.00"
      SuGridColumn517.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn517.VListStyle = 0
      SuGridColumn517.Width = 20
      SuGridColumn517.ZeroIsValid = False
      SuGridColumn518.Alignment = SUControls.SUGridAlignment.Center
      SuGridColumn518.DataType = SUControls.SUGridColumnDataType.TypeNumeric
      SuGridColumn518.Header = "Metas"
      SuGridColumn518.Length = 0
      SuGridColumn518.Mask = "#,###,###,###,##0.00"
      SuGridColumn518.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn518.VListStyle = 0
      SuGridColumn518.Width = 20
      SuGridColumn518.ZeroIsValid = False
      SuGridLayout98.Columns.Add(SuGridColumn517)
      SuGridLayout98.Columns.Add(SuGridColumn518)
      Me.trgTotaisAlteracaoLegal_003.Layouts.Add(SuGridLayout98)
      Me.trgTotaisAlteracaoLegal_003.LineInsertType = SUControls.SUGridLineInsertType.Manual
      Me.trgTotaisAlteracaoLegal_003.Location = New System.Drawing.Point(376, 184)
      Me.trgTotaisAlteracaoLegal_003.Name = "trgTotaisAlteracaoLegal_003"
      Me.trgTotaisAlteracaoLegal_003.RemoveEmptyRowOnExit = True
      Me.trgTotaisAlteracaoLegal_003.Size = New System.Drawing.Size(260, 67)
      Me.trgTotaisAlteracaoLegal_003.TabIndex = 26
      Me.trgTotaisAlteracaoLegal_003.TabStop = False
      Me.trgTotaisAlteracaoLegal_003.UserLayout = False
      '
      'SSPanel6_002
      '
      Me.SSPanel6_002.Alignment = VBLibrary.Threed.Constants_Alignment.[Centre]
      Me.SSPanel6_002.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
      Me.SSPanel6_002.BackStyle = VBLibrary.Threed.Constants_BackStyle.Opaque
      Me.SSPanel6_002.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
      Me.SSPanel6_002.FloodType = VBLibrary.Threed.Constants_FloodType.None
      Me.SSPanel6_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.SSPanel6_002.ForeColor = System.Drawing.SystemColors.ControlText
      Me.SSPanel6_002.Location = New System.Drawing.Point(21, 159)
      Me.SSPanel6_002.Name = "SSPanel6_002"
      Me.SSPanel6_002.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Stretch
      Me.SSPanel6_002.Size = New System.Drawing.Size(622, 24)
      Me.SSPanel6_002.TabIndex = 27
      Me.SSPanel6_002.Text = "LDO"
      Me.SSPanel6_002.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'SSPanel7
      '
      Me.SSPanel7.Alignment = VBLibrary.Threed.Constants_Alignment.[Centre]
      Me.SSPanel7.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
      Me.SSPanel7.BackStyle = VBLibrary.Threed.Constants_BackStyle.Opaque
      Me.SSPanel7.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
      Me.SSPanel7.FloodType = VBLibrary.Threed.Constants_FloodType.None
      Me.SSPanel7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.SSPanel7.ForeColor = System.Drawing.SystemColors.ControlText
      Me.SSPanel7.Location = New System.Drawing.Point(243, 33)
      Me.SSPanel7.Name = "SSPanel7"
      Me.SSPanel7.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Stretch
      Me.SSPanel7.Size = New System.Drawing.Size(654, 25)
      Me.SSPanel7.TabIndex = 3
      Me.SSPanel7.Text = "Detalhes das Alterações Legais"
      Me.SSPanel7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'SSPanel6_000
      '
      Me.SSPanel6_000.Alignment = VBLibrary.Threed.Constants_Alignment.[Centre]
      Me.SSPanel6_000.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
      Me.SSPanel6_000.BackStyle = VBLibrary.Threed.Constants_BackStyle.Opaque
      Me.SSPanel6_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6FixedSingle
      Me.SSPanel6_000.FloodType = VBLibrary.Threed.Constants_FloodType.None
      Me.SSPanel6_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.SSPanel6_000.ForeColor = System.Drawing.SystemColors.ControlText
      Me.SSPanel6_000.Location = New System.Drawing.Point(4, 33)
      Me.SSPanel6_000.Name = "SSPanel6_000"
      Me.SSPanel6_000.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Stretch
      Me.SSPanel6_000.Size = New System.Drawing.Size(237, 25)
      Me.SSPanel6_000.TabIndex = 2
      Me.SSPanel6_000.Text = "Situação das Alterações Legais"
      Me.SSPanel6_000.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'sbbButtonBar
      '
      Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
      Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
      SuButtonBarButton1.AccessKey = "E"
      SuButtonBarButton1.Default = True
      SuButtonBarButton1.Text = ACAO_AL_EXCLUI
      SuButtonBarButton2.AccessKey = "C"
      SuButtonBarButton2.CausesValidation = False
      SuButtonBarButton2.Default = True
      SuButtonBarButton2.Text = ACAO_AL_CONSULTA
      SuButtonBarButton3.AccessKey = "S"
      SuButtonBarButton3.CausesValidation = False
      SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
      SuButtonBarButton3.SeparatorAfter = True
      SuButtonBarButton3.Text = ACAO_AL_PROPRIEDADES
      SuButtonBarButton4.AccessKey = "L"
      SuButtonBarButton4.CausesValidation = False
      SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
      SuButtonBarButton4.Text = ACAO_AL_ENVIA_LEGISLATIVO
      SuButtonBarButton5.AccessKey = "A"
      SuButtonBarButton5.CausesValidation = False
      SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
      SuButtonBarButton5.Text = ACAO_AL_APROVA
      SuButtonBarButton6.AccessKey = "Q"
      SuButtonBarButton6.CausesValidation = False
      SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
      SuButtonBarButton6.Text = ACAO_AL_ARQUIVA
      SuButtonBarButton7.AccessKey = "U"
      SuButtonBarButton7.CausesValidation = False
      SuButtonBarButton7.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
      SuButtonBarButton7.SeparatorAfter = True
      SuButtonBarButton7.Text = ACAO_AL_CONCLUI
      SuButtonBarButton8.AccessKey = "B"
      SuButtonBarButton8.CausesValidation = False
      SuButtonBarButton8.Picture = CType(resources.GetObject("SuButtonBarButton8.Picture"), System.Drawing.Image)
      SuButtonBarButton8.Text = ACAO_AL_REABRE
      SuButtonBarButton9.AccessKey = "R"
      SuButtonBarButton9.CausesValidation = False
      SuButtonBarButton9.Picture = CType(resources.GetObject("SuButtonBarButton9.Picture"), System.Drawing.Image)
      SuButtonBarButton9.SeparatorAfter = True
      SuButtonBarButton9.Text = ACAO_AL_REVISA
      SuButtonBarButton10.AccessKey = "V"
      SuButtonBarButton10.CausesValidation = False
      SuButtonBarButton10.Picture = CType(resources.GetObject("SuButtonBarButton10.Picture"), System.Drawing.Image)
      SuButtonBarButton10.Text = ACAO_AL_VERIFICA_INCONSISTENCIAS
      SuButtonBarButton11.AccessKey = "F"
      SuButtonBarButton11.CausesValidation = False
      SuButtonBarButton11.Picture = CType(resources.GetObject("SuButtonBarButton11.Picture"), System.Drawing.Image)
      SuButtonBarButton11.Text = ACAO_AL_ALTERAFUNDAMENTOLEGAL
      Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
      Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
      Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
      Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
      Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
      Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
      Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
      Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
      Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
      Me.sbbButtonBar.Buttons.Add(SuButtonBarButton10)
      Me.sbbButtonBar.Buttons.Add(SuButtonBarButton11)
      Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
      Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.sbbButtonBar.KeyPreview = True
      Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
      Me.sbbButtonBar.Name = "sbbButtonBar"
      Me.sbbButtonBar.Size = New System.Drawing.Size(902, 39)
      Me.sbbButtonBar.TabIndex = 0
      '
      'tvwSituacoes
      '
      Me.tvwSituacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.tvwSituacoes.FullRowSelect = True
      Me.tvwSituacoes.HideSelection = False
      Me.tvwSituacoes.Indent = 38
      Me.tvwSituacoes.LabelEdit = VBLibrary.MSComctlLib.LabelEditConstants.tvwManual
      Me.tvwSituacoes.Location = New System.Drawing.Point(6, 58)
      Me.tvwSituacoes.Name = "tvwSituacoes"
      Me.tvwSituacoes.ShowPlusMinus = False
      Me.tvwSituacoes.ShowRootLines = False
      Me.tvwSituacoes.Size = New System.Drawing.Size(233, 484)
      Me.tvwSituacoes.TabIndex = 1
      '
      'trgDados
      '
      Me.trgDados.AutoRedraw = True
      Me.trgDados.BackColor = System.Drawing.Color.White
      Me.trgDados.DataMode = SUControls.SUGridDataMode.Manual
      Me.trgDados.ExitMode = SUControls.SUGridSelectionExitMode.None
      Me.trgDados.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
      Me.trgDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.trgDados.HeaderAlign = SUControls.SUGridAlignment.Left
      Me.trgDados.KeyPreview = True
      SuGridColumn519.Alignment = SUControls.SUGridAlignment.Center
      SuGridColumn519.ColumnType = SUControls.SUGridColumnType.Text
      SuGridColumn519.DataType = SUControls.SUGridColumnDataType.TypeNumeric
      SuGridColumn519.Field = "nrVersao"
      SuGridColumn519.Header = "Número"
      SuGridColumn519.HeaderAlign = SUControls.SUGridAlignment.Center
      SuGridColumn519.Length = 0
      SuGridColumn519.Mask = "######"
      SuGridColumn519.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn519.VListStyle = 0
      SuGridColumn519.Width = 12
      SuGridColumn519.ZeroIsValid = False
      SuGridColumn520.Alignment = SUControls.SUGridAlignment.Left
      SuGridColumn520.ColumnType = SUControls.SUGridColumnType.Text
      SuGridColumn520.Field = "dsAlteracao"
      SuGridColumn520.Header = "Resumo"
      SuGridColumn520.HeaderAlign = SUControls.SUGridAlignment.Left
      SuGridColumn520.Mask = "&&&&&"
      SuGridColumn520.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn520.VListStyle = 0
      SuGridColumn520.Width = 42
      SuGridColumn520.ZeroIsValid = False
      SuGridColumn521.Alignment = SUControls.SUGridAlignment.Left
      SuGridColumn521.ColumnType = SUControls.SUGridColumnType.Text
      SuGridColumn521.Field = "dsStatus"
      SuGridColumn521.Header = "Situação"
      SuGridColumn521.HeaderAlign = SUControls.SUGridAlignment.Left
      SuGridColumn521.Mask = "&&&&&"
      SuGridColumn521.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn521.VListStyle = 0
      SuGridColumn521.Width = 25
      SuGridColumn521.ZeroIsValid = False
      SuGridColumn522.ColumnType = SUControls.SUGridColumnType.Text
      SuGridColumn522.Field = "idAlteraPPA"
      SuGridColumn522.Header = "Altera PPA?"
      SuGridColumn522.Mask = "&&&&&"
      SuGridColumn522.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn522.VListStyle = 0
      SuGridColumn522.Width = 10
      SuGridColumn522.ZeroIsValid = False
      SuGridColumn523.ColumnType = SUControls.SUGridColumnType.Text
      SuGridColumn523.Field = "idAlteraLDO"
      SuGridColumn523.Header = "Altera LDO?"
      SuGridColumn523.Mask = "&&&&&"
      SuGridColumn523.Scrollbar = SUControls.SUGridScrollBar.None
      SuGridColumn523.VListStyle = 0
      SuGridColumn523.Width = 10
      SuGridColumn523.ZeroIsValid = False
      SuGridLayout99.Columns.Add(SuGridColumn519)
      SuGridLayout99.Columns.Add(SuGridColumn520)
      SuGridLayout99.Columns.Add(SuGridColumn521)
      SuGridLayout99.Columns.Add(SuGridColumn522)
      SuGridLayout99.Columns.Add(SuGridColumn523)
      Me.trgDados.Layouts.Add(SuGridLayout99)
      Me.trgDados.LineInsertType = SUControls.SUGridLineInsertType.Manual
      Me.trgDados.Location = New System.Drawing.Point(247, 58)
      Me.trgDados.Name = "trgDados"
      Me.trgDados.RemoveEmptyRowOnExit = True
      Me.trgDados.Size = New System.Drawing.Size(648, 196)
      Me.trgDados.TabIndex = 6
      '
      'frmAcompAlteracoesLegais
      '
      Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
      Me.CancelButton = Me.sbbButtonBar
      Me.ClientSize = New System.Drawing.Size(902, 543)
      Me.Controls.Add(Me.sbbButtonBar)
      Me.Controls.Add(Me.SSTabAlteracaoLegal)
      Me.Controls.Add(Me.SSPanel7)
      Me.Controls.Add(Me.SSPanel6_000)
      Me.Controls.Add(Me.tvwSituacoes)
      Me.Controls.Add(Me.trgDados)
      Me.KeyPreview = True
      Me.Location = New System.Drawing.Point(255, 188)
      Me.MaxButton = False
      Me.MDIChild = True
      Me.Name = "frmAcompAlteracoesLegais"
      Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
      Me.Text = "Tramitações Legais"
      CType(Me.SSTabAlteracaoLegal, System.ComponentModel.ISupportInitialize).EndInit()
      Me.SSTabAlteracaoLegal.ResumeLayout(False)
      Me.SSTabAlteracaoLegal_TabPage0.ResumeLayout(False)
      Me.fraOutrasInformacoes.ResumeLayout(False)
      Me.fraDescricaoAlteracaoLegal.ResumeLayout(False)
      Me.fraFundamentoLegalLDO.ResumeLayout(False)
      Me.fraLDO2.ResumeLayout(False)
      Me.fraLDO1.ResumeLayout(False)
      Me.fraFundamentoLegalPPA.ResumeLayout(False)
      Me.SSTabAlteracaoLegal_TabPage1.ResumeLayout(False)
      Me.fraDescricaoHistorico.ResumeLayout(False)
      CType(Me.trgHistoricos, System.ComponentModel.ISupportInitialize).EndInit()
      Me.SSTabAlteracaoLegal_TabPage2.ResumeLayout(False)
      CType(Me.trgTotaisAlteracaoLegal_000, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.trgTotaisAlteracaoLegal_001, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.trgTotaisAlteracaoLegal_002, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.trgTotaisAlteracaoLegal_003, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.trgDados, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

    End Sub
End Class

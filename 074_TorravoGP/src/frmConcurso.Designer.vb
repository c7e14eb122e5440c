Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConcurso
    Inherits Torravo.GP.frmBase

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConcurso))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.picTabs = New SUControls.SUTab
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage
        Me.btnAtoLegalProrrogacao = New SUControls.SUFocusButton
        Me.SuTabAssist3 = New SUControls.SUTabAssist
        Me.mskDataHomologacao = New SUControls.SUMask
        Me.cmdAtoLegal = New SUControls.SUFocusButton
        Me.cmdDownload = New SUControls.SUFocusButton
        Me.cmdExcluiArquivoDigital = New SUControls.SUFocusButton
        Me.cmdVisualizarArquivo = New SUControls.SUFocusButton
        Me.mskcdEntidadeExterna = New SUControls.SUMask
        Me.txtCaminhoArquivoPublicacao = New SUControls.SUMask
        Me.mskcdTipoCargo = New SUControls.SUMask
        Me.mskcdTipoDocumentoLegal = New SUControls.SUMask
        Me.mskLeiDecreto = New SUControls.SUMask
        Me.mskDataPublicacao = New SUControls.SUMask
        Me.mskLocalPublicacao = New SUControls.SUMask
        Me.mskDatavalidade = New SUControls.SUMask
        Me.mskDataProrrogacao = New SUControls.SUMask
        Me.mskQtDias = New SUControls.SUMask
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage
        Me.SuTabAssist1 = New SUControls.SUTabAssist
        Me.txtLeiPPA = New SUControls.SUMask
        Me.txtCaminhoArquivoPPA = New SUControls.SUMask
        Me.txtLeiLOA = New SUControls.SUMask
        Me.txtCaminhoArquivoLOA = New SUControls.SUMask
        Me.txtLeiLDO = New SUControls.SUMask
        Me.txtCaminhoArquivoLDO = New SUControls.SUMask
        Me.txtLeiEspecial = New SUControls.SUMask
        Me.txtCaminhoArquivoEspecial = New SUControls.SUMask
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage
        Me.trgCargo = New SUControls.SUGrid
        Me.cboTipo = New SUControls.SUComboBox
        Me.mskConcurso = New SUControls.SUMask
        Me.CMD = New SUControls.SUCommonDialog
        Me.cmdLeitura = New SUControls.SUCommandButton
        Me.lblTipo = New SUControls.SULabel
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.mskDataHomologacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEntidadeExterna, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCaminhoArquivoPublicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoDocumentoLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLeiDecreto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataPublicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLocalPublicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDatavalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataProrrogacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQtDias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.txtLeiPPA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCaminhoArquivoPPA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLeiLOA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCaminhoArquivoLOA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLeiLDO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCaminhoArquivoLDO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLeiEspecial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCaminhoArquivoEspecial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.trgCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskConcurso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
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
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1038, 39)
        Me.sbbButtonBar.TabIndex = 25
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(12, 132)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(1021, 480)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 3
        Me.picTabs.TabMaxWidth = 0.0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.btnAtoLegalProrrogacao)
        Me.picTabs_TabPage0.Controls.Add(Me.SuTabAssist3)
        Me.picTabs_TabPage0.Controls.Add(Me.mskDataHomologacao)
        Me.picTabs_TabPage0.Controls.Add(Me.cmdAtoLegal)
        Me.picTabs_TabPage0.Controls.Add(Me.cmdDownload)
        Me.picTabs_TabPage0.Controls.Add(Me.cmdExcluiArquivoDigital)
        Me.picTabs_TabPage0.Controls.Add(Me.cmdVisualizarArquivo)
        Me.picTabs_TabPage0.Controls.Add(Me.mskcdEntidadeExterna)
        Me.picTabs_TabPage0.Controls.Add(Me.txtCaminhoArquivoPublicacao)
        Me.picTabs_TabPage0.Controls.Add(Me.mskcdTipoCargo)
        Me.picTabs_TabPage0.Controls.Add(Me.mskcdTipoDocumentoLegal)
        Me.picTabs_TabPage0.Controls.Add(Me.mskLeiDecreto)
        Me.picTabs_TabPage0.Controls.Add(Me.mskDataPublicacao)
        Me.picTabs_TabPage0.Controls.Add(Me.mskLocalPublicacao)
        Me.picTabs_TabPage0.Controls.Add(Me.mskDatavalidade)
        Me.picTabs_TabPage0.Controls.Add(Me.mskDataProrrogacao)
        Me.picTabs_TabPage0.Controls.Add(Me.mskQtDias)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(1013, 452)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Concurso"
        '
        'btnAtoLegalProrrogacao
        '
        Me.btnAtoLegalProrrogacao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnAtoLegalProrrogacao.Enabled = False
        Me.btnAtoLegalProrrogacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAtoLegalProrrogacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAtoLegalProrrogacao.Image = CType(resources.GetObject("btnAtoLegalProrrogacao.Image"), System.Drawing.Image)
        Me.btnAtoLegalProrrogacao.Location = New System.Drawing.Point(286, 175)
        Me.btnAtoLegalProrrogacao.Name = "btnAtoLegalProrrogacao"
        Me.btnAtoLegalProrrogacao.Picture = CType(resources.GetObject("btnAtoLegalProrrogacao.Picture"), System.Drawing.Image)
        Me.btnAtoLegalProrrogacao.Size = New System.Drawing.Size(165, 24)
        Me.btnAtoLegalProrrogacao.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnAtoLegalProrrogacao.TabIndex = 30
        Me.btnAtoLegalProrrogacao.Text = "&Ato Legal de Prorrogação"
        Me.btnAtoLegalProrrogacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAtoLegalProrrogacao.UseVisualStyleBackColor = False
        '
        'SuTabAssist3
        '
        Me.SuTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist3.Location = New System.Drawing.Point(754, 337)
        Me.SuTabAssist3.Name = "SuTabAssist3"
        Me.SuTabAssist3.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist3.TabIndex = 16
        Me.SuTabAssist3.TabObject = "picTabs"
        Me.SuTabAssist3.TabPage = CType(0, Short)
        '
        'mskDataHomologacao
        '
        Me.mskDataHomologacao.Caption = "Data de Homologação:"
        Me.mskDataHomologacao.ConsiderNullAsZero = False
        Me.mskDataHomologacao.DataType = SUControls.SUMaskDataType.mskDateType
        Me.mskDataHomologacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataHomologacao.HelpButton = True
        Me.mskDataHomologacao.KeyPreview = True
        Me.mskDataHomologacao.Location = New System.Drawing.Point(56, 132)
        Me.mskDataHomologacao.Mask = "DD/MM/YYYY"
        Me.mskDataHomologacao.Name = "mskDataHomologacao"
        Me.mskDataHomologacao.Size = New System.Drawing.Size(224, 20)
        Me.mskDataHomologacao.TabIndex = 9
        Me.mskDataHomologacao.Version = SUControls.SUMaskButton.mskButtonCalendar
        '
        'cmdAtoLegal
        '
        Me.cmdAtoLegal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAtoLegal.Enabled = False
        Me.cmdAtoLegal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAtoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtoLegal.Image = CType(resources.GetObject("cmdAtoLegal.Image"), System.Drawing.Image)
        Me.cmdAtoLegal.Location = New System.Drawing.Point(176, 276)
        Me.cmdAtoLegal.Name = "cmdAtoLegal"
        Me.cmdAtoLegal.Picture = CType(resources.GetObject("cmdAtoLegal.Picture"), System.Drawing.Image)
        Me.cmdAtoLegal.Size = New System.Drawing.Size(165, 24)
        Me.cmdAtoLegal.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAtoLegal.TabIndex = 15
        Me.cmdAtoLegal.Text = "&Ato Legal de Tabela"
        Me.cmdAtoLegal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAtoLegal.UseVisualStyleBackColor = False
        '
        'cmdDownload
        '
        Me.cmdDownload.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDownload.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDownload.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDownload.Image = CType(resources.GetObject("cmdDownload.Image"), System.Drawing.Image)
        Me.cmdDownload.Location = New System.Drawing.Point(774, 110)
        Me.cmdDownload.Name = "cmdDownload"
        Me.cmdDownload.Picture = CType(resources.GetObject("cmdDownload.Picture"), System.Drawing.Image)
        Me.cmdDownload.Size = New System.Drawing.Size(17, 19)
        Me.cmdDownload.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDownload.TabIndex = 29
        Me.cmdDownload.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdDownload, "Baixar o arquivo")
        Me.cmdDownload.UseVisualStyleBackColor = False
        Me.cmdDownload.Visible = False
        '
        'cmdExcluiArquivoDigital
        '
        Me.cmdExcluiArquivoDigital.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdExcluiArquivoDigital.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdExcluiArquivoDigital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExcluiArquivoDigital.Image = CType(resources.GetObject("cmdExcluiArquivoDigital.Image"), System.Drawing.Image)
        Me.cmdExcluiArquivoDigital.Location = New System.Drawing.Point(754, 110)
        Me.cmdExcluiArquivoDigital.Name = "cmdExcluiArquivoDigital"
        Me.cmdExcluiArquivoDigital.Picture = CType(resources.GetObject("cmdExcluiArquivoDigital.Picture"), System.Drawing.Image)
        Me.cmdExcluiArquivoDigital.Size = New System.Drawing.Size(17, 19)
        Me.cmdExcluiArquivoDigital.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdExcluiArquivoDigital.TabIndex = 28
        Me.cmdExcluiArquivoDigital.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdExcluiArquivoDigital, "Excluir arquivo")
        Me.cmdExcluiArquivoDigital.UseVisualStyleBackColor = False
        Me.cmdExcluiArquivoDigital.Visible = False
        '
        'cmdVisualizarArquivo
        '
        Me.cmdVisualizarArquivo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdVisualizarArquivo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdVisualizarArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVisualizarArquivo.Image = CType(resources.GetObject("cmdVisualizarArquivo.Image"), System.Drawing.Image)
        Me.cmdVisualizarArquivo.Location = New System.Drawing.Point(730, 110)
        Me.cmdVisualizarArquivo.Name = "cmdVisualizarArquivo"
        Me.cmdVisualizarArquivo.Picture = CType(resources.GetObject("cmdVisualizarArquivo.Picture"), System.Drawing.Image)
        Me.cmdVisualizarArquivo.Size = New System.Drawing.Size(19, 19)
        Me.cmdVisualizarArquivo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdVisualizarArquivo.TabIndex = 27
        Me.cmdVisualizarArquivo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdVisualizarArquivo, "Visualizar arquivo")
        Me.cmdVisualizarArquivo.UseVisualStyleBackColor = False
        Me.cmdVisualizarArquivo.Visible = False
        '
        'mskcdEntidadeExterna
        '
        Me.mskcdEntidadeExterna.Alignment = SUControls.SUMaskAlignment.mskLeft
        Me.mskcdEntidadeExterna.Caption = "Órgão ou Entidade Executora:"
        Me.mskcdEntidadeExterna.ConsiderNullAsZero = False
        Me.mskcdEntidadeExterna.DataType = SUControls.SUMaskDataType.mskLookUpType
        Me.mskcdEntidadeExterna.DescriptionLength = 50
        Me.mskcdEntidadeExterna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEntidadeExterna.HelpButton = True
        Me.mskcdEntidadeExterna.KeyPreview = True
        Me.mskcdEntidadeExterna.Location = New System.Drawing.Point(24, 245)
        Me.mskcdEntidadeExterna.Mask = "###0"
        Me.mskcdEntidadeExterna.Name = "mskcdEntidadeExterna"
        Me.mskcdEntidadeExterna.Scrollbars = SUControls.SUMaskScrollbars.mskRight
        Me.mskcdEntidadeExterna.Size = New System.Drawing.Size(768, 20)
        Me.mskcdEntidadeExterna.TabIndex = 14
        '
        'txtCaminhoArquivoPublicacao
        '
        Me.txtCaminhoArquivoPublicacao.Caption = "Arquivo de Publicação:"
        Me.txtCaminhoArquivoPublicacao.ConsiderNullAsZero = False
        Me.txtCaminhoArquivoPublicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCaminhoArquivoPublicacao.HelpButton = True
        Me.txtCaminhoArquivoPublicacao.KeyPreview = True
        Me.txtCaminhoArquivoPublicacao.Location = New System.Drawing.Point(56, 110)
        Me.txtCaminhoArquivoPublicacao.MaxLength = 250
        Me.txtCaminhoArquivoPublicacao.Name = "txtCaminhoArquivoPublicacao"
        Me.txtCaminhoArquivoPublicacao.Size = New System.Drawing.Size(670, 20)
        Me.txtCaminhoArquivoPublicacao.TabIndex = 8
        Me.txtCaminhoArquivoPublicacao.Version = SUControls.SUMaskButton.mskButtonFile
        '
        'mskcdTipoCargo
        '
        Me.mskcdTipoCargo.Alignment = SUControls.SUMaskAlignment.mskLeft
        Me.mskcdTipoCargo.Caption = "Tipo de Cargo (Regime Jurídico):"
        Me.mskcdTipoCargo.ConsiderNullAsZero = False
        Me.mskcdTipoCargo.DataType = SUControls.SUMaskDataType.mskLookUpType
        Me.mskcdTipoCargo.DescriptionLength = 50
        Me.mskcdTipoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoCargo.HelpButton = True
        Me.mskcdTipoCargo.KeyPreview = True
        Me.mskcdTipoCargo.Location = New System.Drawing.Point(12, 221)
        Me.mskcdTipoCargo.Mask = "###0"
        Me.mskcdTipoCargo.Name = "mskcdTipoCargo"
        Me.mskcdTipoCargo.Scrollbars = SUControls.SUMaskScrollbars.mskRight
        Me.mskcdTipoCargo.Size = New System.Drawing.Size(780, 20)
        Me.mskcdTipoCargo.TabIndex = 13
        '
        'mskcdTipoDocumentoLegal
        '
        Me.mskcdTipoDocumentoLegal.Alignment = SUControls.SUMaskAlignment.mskLeft
        Me.mskcdTipoDocumentoLegal.Caption = "Tipo de Documento Legal:"
        Me.mskcdTipoDocumentoLegal.ConsiderNullAsZero = False
        Me.mskcdTipoDocumentoLegal.DataType = SUControls.SUMaskDataType.mskLookUpType
        Me.mskcdTipoDocumentoLegal.DescriptionLength = 50
        Me.mskcdTipoDocumentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoDocumentoLegal.HelpButton = True
        Me.mskcdTipoDocumentoLegal.KeyPreview = True
        Me.mskcdTipoDocumentoLegal.Location = New System.Drawing.Point(40, 20)
        Me.mskcdTipoDocumentoLegal.Mask = "###0"
        Me.mskcdTipoDocumentoLegal.Name = "mskcdTipoDocumentoLegal"
        Me.mskcdTipoDocumentoLegal.Scrollbars = SUControls.SUMaskScrollbars.mskRight
        Me.mskcdTipoDocumentoLegal.Size = New System.Drawing.Size(746, 20)
        Me.mskcdTipoDocumentoLegal.TabIndex = 4
        '
        'mskLeiDecreto
        '
        Me.mskLeiDecreto.Alignment = SUControls.SUMaskAlignment.mskLeft
        Me.mskLeiDecreto.Caption = "Ano / Número:"
        Me.mskLeiDecreto.ConsiderNullAsZero = False
        Me.mskLeiDecreto.DataType = SUControls.SUMaskDataType.mskLookUpType
        Me.mskLeiDecreto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLeiDecreto.KeyPreview = True
        Me.mskLeiDecreto.Location = New System.Drawing.Point(96, 42)
        Me.mskLeiDecreto.Mask = "0000 / 000000"
        Me.mskLeiDecreto.Name = "mskLeiDecreto"
        Me.mskLeiDecreto.Size = New System.Drawing.Size(158, 20)
        Me.mskLeiDecreto.StripFormatation = True
        Me.mskLeiDecreto.TabIndex = 5
        '
        'mskDataPublicacao
        '
        Me.mskDataPublicacao.Caption = "Data da Publicação:"
        Me.mskDataPublicacao.ConsiderNullAsZero = False
        Me.mskDataPublicacao.DataType = SUControls.SUMaskDataType.mskDateType
        Me.mskDataPublicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPublicacao.HelpButton = True
        Me.mskDataPublicacao.KeyPreview = True
        Me.mskDataPublicacao.Location = New System.Drawing.Point(68, 64)
        Me.mskDataPublicacao.Mask = "DD/MM/YYYY"
        Me.mskDataPublicacao.Name = "mskDataPublicacao"
        Me.mskDataPublicacao.Size = New System.Drawing.Size(211, 20)
        Me.mskDataPublicacao.TabIndex = 6
        Me.mskDataPublicacao.Version = SUControls.SUMaskButton.mskButtonCalendar
        '
        'mskLocalPublicacao
        '
        Me.mskLocalPublicacao.Alignment = SUControls.SUMaskAlignment.mskLeft
        Me.mskLocalPublicacao.Caption = "Local de Publicação:"
        Me.mskLocalPublicacao.ConsiderNullAsZero = False
        Me.mskLocalPublicacao.DataType = SUControls.SUMaskDataType.mskLookUpType
        Me.mskLocalPublicacao.DescriptionLength = 50
        Me.mskLocalPublicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLocalPublicacao.HelpButton = True
        Me.mskLocalPublicacao.KeyPreview = True
        Me.mskLocalPublicacao.Location = New System.Drawing.Point(68, 87)
        Me.mskLocalPublicacao.Mask = "###0"
        Me.mskLocalPublicacao.Name = "mskLocalPublicacao"
        Me.mskLocalPublicacao.Size = New System.Drawing.Size(719, 20)
        Me.mskLocalPublicacao.TabIndex = 7
        '
        'mskDatavalidade
        '
        Me.mskDatavalidade.Caption = "Data de Validade:"
        Me.mskDatavalidade.ConsiderNullAsZero = False
        Me.mskDatavalidade.DataType = SUControls.SUMaskDataType.mskDateType
        Me.mskDatavalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDatavalidade.HelpButton = True
        Me.mskDatavalidade.KeyPreview = True
        Me.mskDatavalidade.Location = New System.Drawing.Point(80, 155)
        Me.mskDatavalidade.Mask = "DD/MM/YYYY"
        Me.mskDatavalidade.Name = "mskDatavalidade"
        Me.mskDatavalidade.Size = New System.Drawing.Size(200, 20)
        Me.mskDatavalidade.TabIndex = 10
        Me.mskDatavalidade.Version = SUControls.SUMaskButton.mskButtonCalendar
        '
        'mskDataProrrogacao
        '
        Me.mskDataProrrogacao.Caption = "Data de Prorrogação:"
        Me.mskDataProrrogacao.ConsiderNullAsZero = False
        Me.mskDataProrrogacao.DataType = SUControls.SUMaskDataType.mskDateType
        Me.mskDataProrrogacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataProrrogacao.HelpButton = True
        Me.mskDataProrrogacao.KeyPreview = True
        Me.mskDataProrrogacao.Location = New System.Drawing.Point(64, 177)
        Me.mskDataProrrogacao.Mask = "DD/MM/YYYY"
        Me.mskDataProrrogacao.Name = "mskDataProrrogacao"
        Me.mskDataProrrogacao.Size = New System.Drawing.Size(216, 20)
        Me.mskDataProrrogacao.TabIndex = 11
        Me.mskDataProrrogacao.Version = SUControls.SUMaskButton.mskButtonCalendar
        '
        'mskQtDias
        '
        Me.mskQtDias.Alignment = SUControls.SUMaskAlignment.mskLeft
        Me.mskQtDias.Caption = "Dias de Vigência:"
        Me.mskQtDias.ConsiderNullAsZero = False
        Me.mskQtDias.DataType = SUControls.SUMaskDataType.mskLookUpType
        Me.mskQtDias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQtDias.KeyPreview = True
        Me.mskQtDias.Location = New System.Drawing.Point(84, 199)
        Me.mskQtDias.Mask = "###0"
        Me.mskQtDias.Name = "mskQtDias"
        Me.mskQtDias.Size = New System.Drawing.Size(172, 20)
        Me.mskQtDias.TabIndex = 12
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.SuTabAssist1)
        Me.picTabs_TabPage1.Controls.Add(Me.txtLeiPPA)
        Me.picTabs_TabPage1.Controls.Add(Me.txtCaminhoArquivoPPA)
        Me.picTabs_TabPage1.Controls.Add(Me.txtLeiLOA)
        Me.picTabs_TabPage1.Controls.Add(Me.txtCaminhoArquivoLOA)
        Me.picTabs_TabPage1.Controls.Add(Me.txtLeiLDO)
        Me.picTabs_TabPage1.Controls.Add(Me.txtCaminhoArquivoLDO)
        Me.picTabs_TabPage1.Controls.Add(Me.txtLeiEspecial)
        Me.picTabs_TabPage1.Controls.Add(Me.txtCaminhoArquivoEspecial)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(1013, 452)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Informações Complementares"
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(841, 275)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist1.TabIndex = 24
        Me.SuTabAssist1.TabObject = "picTabs"
        Me.SuTabAssist1.TabPage = CType(1, Short)
        '
        'txtLeiPPA
        '
        Me.txtLeiPPA.Caption = "Texto da Lei PPA:"
        Me.txtLeiPPA.ConsiderNullAsZero = False
        Me.txtLeiPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLeiPPA.KeyPreview = True
        Me.txtLeiPPA.Location = New System.Drawing.Point(462, 145)
        Me.txtLeiPPA.MaxLength = 1000
        Me.txtLeiPPA.MultiLine = True
        Me.txtLeiPPA.Name = "txtLeiPPA"
        Me.txtLeiPPA.Size = New System.Drawing.Size(425, 83)
        Me.txtLeiPPA.TabIndex = 23
        '
        'txtCaminhoArquivoPPA
        '
        Me.txtCaminhoArquivoPPA.Caption = "Caminho do Arquivo:"
        Me.txtCaminhoArquivoPPA.ConsiderNullAsZero = False
        Me.txtCaminhoArquivoPPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCaminhoArquivoPPA.HelpButton = True
        Me.txtCaminhoArquivoPPA.KeyPreview = True
        Me.txtCaminhoArquivoPPA.Location = New System.Drawing.Point(450, 124)
        Me.txtCaminhoArquivoPPA.MaxLength = 250
        Me.txtCaminhoArquivoPPA.Name = "txtCaminhoArquivoPPA"
        Me.txtCaminhoArquivoPPA.Size = New System.Drawing.Size(437, 20)
        Me.txtCaminhoArquivoPPA.TabIndex = 22
        '
        'txtLeiLOA
        '
        Me.txtLeiLOA.Caption = "Texto da Lei LOA:"
        Me.txtLeiLOA.ConsiderNullAsZero = False
        Me.txtLeiLOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLeiLOA.KeyPreview = True
        Me.txtLeiLOA.Location = New System.Drawing.Point(462, 33)
        Me.txtLeiLOA.MaxLength = 1000
        Me.txtLeiLOA.MultiLine = True
        Me.txtLeiLOA.Name = "txtLeiLOA"
        Me.txtLeiLOA.Size = New System.Drawing.Size(425, 88)
        Me.txtLeiLOA.TabIndex = 21
        '
        'txtCaminhoArquivoLOA
        '
        Me.txtCaminhoArquivoLOA.Caption = "Caminho do Arquivo:"
        Me.txtCaminhoArquivoLOA.ConsiderNullAsZero = False
        Me.txtCaminhoArquivoLOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCaminhoArquivoLOA.HelpButton = True
        Me.txtCaminhoArquivoLOA.KeyPreview = True
        Me.txtCaminhoArquivoLOA.Location = New System.Drawing.Point(450, 12)
        Me.txtCaminhoArquivoLOA.MaxLength = 250
        Me.txtCaminhoArquivoLOA.Name = "txtCaminhoArquivoLOA"
        Me.txtCaminhoArquivoLOA.Size = New System.Drawing.Size(437, 20)
        Me.txtCaminhoArquivoLOA.TabIndex = 20
        '
        'txtLeiLDO
        '
        Me.txtLeiLDO.Caption = "Texto da Lei LDO:"
        Me.txtLeiLDO.ConsiderNullAsZero = False
        Me.txtLeiLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLeiLDO.KeyPreview = True
        Me.txtLeiLDO.Location = New System.Drawing.Point(28, 145)
        Me.txtLeiLDO.MaxLength = 1000
        Me.txtLeiLDO.MultiLine = True
        Me.txtLeiLDO.Name = "txtLeiLDO"
        Me.txtLeiLDO.Size = New System.Drawing.Size(418, 83)
        Me.txtLeiLDO.TabIndex = 19
        '
        'txtCaminhoArquivoLDO
        '
        Me.txtCaminhoArquivoLDO.Caption = "Caminho do Arquivo:"
        Me.txtCaminhoArquivoLDO.ConsiderNullAsZero = False
        Me.txtCaminhoArquivoLDO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCaminhoArquivoLDO.HelpButton = True
        Me.txtCaminhoArquivoLDO.KeyPreview = True
        Me.txtCaminhoArquivoLDO.Location = New System.Drawing.Point(16, 124)
        Me.txtCaminhoArquivoLDO.MaxLength = 250
        Me.txtCaminhoArquivoLDO.Name = "txtCaminhoArquivoLDO"
        Me.txtCaminhoArquivoLDO.Size = New System.Drawing.Size(430, 20)
        Me.txtCaminhoArquivoLDO.TabIndex = 18
        '
        'txtLeiEspecial
        '
        Me.txtLeiEspecial.Caption = "Texto da Lei Especial :"
        Me.txtLeiEspecial.ConsiderNullAsZero = False
        Me.txtLeiEspecial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLeiEspecial.KeyPreview = True
        Me.txtLeiEspecial.Location = New System.Drawing.Point(8, 32)
        Me.txtLeiEspecial.MaxLength = 1000
        Me.txtLeiEspecial.MultiLine = True
        Me.txtLeiEspecial.Name = "txtLeiEspecial"
        Me.txtLeiEspecial.Size = New System.Drawing.Size(438, 88)
        Me.txtLeiEspecial.TabIndex = 17
        '
        'txtCaminhoArquivoEspecial
        '
        Me.txtCaminhoArquivoEspecial.Caption = "Caminho do Arquivo:"
        Me.txtCaminhoArquivoEspecial.ConsiderNullAsZero = False
        Me.txtCaminhoArquivoEspecial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCaminhoArquivoEspecial.HelpButton = True
        Me.txtCaminhoArquivoEspecial.KeyPreview = True
        Me.txtCaminhoArquivoEspecial.Location = New System.Drawing.Point(16, 11)
        Me.txtCaminhoArquivoEspecial.MaxLength = 250
        Me.txtCaminhoArquivoEspecial.Name = "txtCaminhoArquivoEspecial"
        Me.txtCaminhoArquivoEspecial.Size = New System.Drawing.Size(430, 20)
        Me.txtCaminhoArquivoEspecial.TabIndex = 16
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.trgCargo)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(1013, 452)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Cargo/Função"
        '
        'trgCargo
        '
        Me.trgCargo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgCargo.AutoRedraw = True
        Me.trgCargo.Editable = True
        Me.trgCargo.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCargo.KeyPreview = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.gsbNone
        SUGridColumn1.VListStyle = SUControls.SUGridListStyle.glsListButton
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgCargo.Layouts.Add(SUGridLayout1)
        Me.trgCargo.LineInsertType = SUControls.SUGridLineInsertType.gliAtEnd
        Me.trgCargo.Location = New System.Drawing.Point(3, 3)
        Me.trgCargo.Name = "trgCargo"
        Me.trgCargo.RemoveEmptyRowOnExit = True
        Me.trgCargo.Size = New System.Drawing.Size(1007, 430)
        Me.trgCargo.TabIndex = 24
        '
        'cboTipo
        '
        Me.cboTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipo.Location = New System.Drawing.Point(212, 47)
        Me.cboTipo.Name = "cboTipo"
        Me.cboTipo.Size = New System.Drawing.Size(128, 21)
        Me.cboTipo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipo.TabIndex = 0
        '
        'mskConcurso
        '
        Me.mskConcurso.Alignment = SUControls.SUMaskAlignment.mskLeft
        Me.mskConcurso.Caption = "Número / Ano do Concurso:"
        Me.mskConcurso.DataType = SUControls.SUMaskDataType.mskLookUpType
        Me.mskConcurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskConcurso.HelpButton = True
        Me.mskConcurso.KeyPreview = True
        Me.mskConcurso.Location = New System.Drawing.Point(68, 79)
        Me.mskConcurso.Mask = "0000 / 0000"
        Me.mskConcurso.Name = "mskConcurso"
        Me.mskConcurso.Scrollbars = SUControls.SUMaskScrollbars.mskRight
        Me.mskConcurso.Size = New System.Drawing.Size(254, 20)
        Me.mskConcurso.TabIndex = 1
        '
        'CMD
        '
        Me.CMD.ColorDialog = Nothing
        Me.CMD.FontDialog = Nothing
        Me.CMD.FontSize = 8.0!
        Me.CMD.Name = "CMD"
        Me.CMD.Name6 = "CMD"
        Me.CMD.OpenFileDialog = Nothing
        Me.CMD.ParentForm = Me
        Me.CMD.PrintDialog = Nothing
        Me.CMD.SaveFileDialog = Nothing
        '
        'cmdLeitura
        '
        Me.cmdLeitura.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLeitura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLeitura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLeitura.Location = New System.Drawing.Point(288, 664)
        Me.cmdLeitura.Name = "cmdLeitura"
        Me.cmdLeitura.Size = New System.Drawing.Size(69, 29)
        Me.cmdLeitura.TabIndex = 2
        Me.cmdLeitura.Text = "cmdLeitura"
        Me.cmdLeitura.UseVisualStyleBackColor = False
        '
        'lblTipo
        '
        Me.lblTipo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipo.Location = New System.Drawing.Point(171, 53)
        Me.lblTipo.Name = "lblTipo"
        Me.lblTipo.Size = New System.Drawing.Size(35, 16)
        Me.lblTipo.TabIndex = 26
        Me.lblTipo.Text = "Tipo:"
        Me.lblTipo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmConcurso
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1038, 613)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.cboTipo)
        Me.Controls.Add(Me.mskConcurso)
        Me.Controls.Add(Me.cmdLeitura)
        Me.Controls.Add(Me.lblTipo)
        Me.HelpContextID = 391000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(1479, 106)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmConcurso"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Registro de Concurso Público"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.mskDataHomologacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEntidadeExterna, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCaminhoArquivoPublicacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoDocumentoLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLeiDecreto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataPublicacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLocalPublicacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDatavalidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataProrrogacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQtDias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.txtLeiPPA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCaminhoArquivoPPA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLeiLOA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCaminhoArquivoLOA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLeiLDO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCaminhoArquivoLDO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLeiEspecial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCaminhoArquivoEspecial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.trgCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskConcurso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents mskDataHomologacao As SUControls.SUMask
    Public WithEvents cmdAtoLegal As SUControls.SUFocusButton
    Public WithEvents cmdDownload As SUControls.SUFocusButton
    Public WithEvents cmdExcluiArquivoDigital As SUControls.SUFocusButton
    Public WithEvents cmdVisualizarArquivo As SUControls.SUFocusButton
    Public WithEvents mskcdEntidadeExterna As SUControls.SUMask
    Public WithEvents txtCaminhoArquivoPublicacao As SUControls.SUMask
    Public WithEvents mskcdTipoCargo As SUControls.SUMask
    Public WithEvents mskcdTipoDocumentoLegal As SUControls.SUMask
    Public WithEvents mskLeiDecreto As SUControls.SUMask
    Public WithEvents mskDataPublicacao As SUControls.SUMask
    Public WithEvents mskLocalPublicacao As SUControls.SUMask
    Public WithEvents mskDatavalidade As SUControls.SUMask
    Public WithEvents mskDataProrrogacao As SUControls.SUMask
    Public WithEvents mskQtDias As SUControls.SUMask
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents txtLeiPPA As SUControls.SUMask
    Public WithEvents txtCaminhoArquivoPPA As SUControls.SUMask
    Public WithEvents txtLeiLOA As SUControls.SUMask
    Public WithEvents txtCaminhoArquivoLOA As SUControls.SUMask
    Public WithEvents txtLeiLDO As SUControls.SUMask
    Public WithEvents txtCaminhoArquivoLDO As SUControls.SUMask
    Public WithEvents txtLeiEspecial As SUControls.SUMask
    Public WithEvents txtCaminhoArquivoEspecial As SUControls.SUMask
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents trgCargo As SUControls.SUGrid
    Public WithEvents cboTipo As SUControls.SUComboBox
    Public WithEvents mskConcurso As SUControls.SUMask
    Public WithEvents CMD As SUControls.SUCommonDialog
    Public WithEvents cmdLeitura As SUControls.SUCommandButton
    Public WithEvents lblTipo As SUControls.SULabel
    Friend WithEvents SuTabAssist3 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Public WithEvents btnAtoLegalProrrogacao As SUControls.SUFocusButton
#End Region
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmBancoAgencia
    Inherits SUControls.SUForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    Public optFiltroTipo As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public optFiltroAgencias As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public WithEvents txtNomeCompleto As SUControls.SUMask
    Friend WithEvents chkAtivo As SUControls.SUCheckBox
    Public WithEvents trgBancoAgencia As SUControls.SUGrid
    Public WithEvents fraSituacao As SUControls.SUFrame
    Public WithEvents optFiltroAgencias_000 As SUControls.SUOptionButton
    Public WithEvents optFiltroAgencias_001 As SUControls.SUOptionButton
    Public WithEvents optFiltroAgencias_002 As SUControls.SUOptionButton
    Public WithEvents lblRegistros As SUControls.SULabel
    Public WithEvents mskCdBanco As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraTipoCadastro As SUControls.SUFrame
    Public WithEvents optFiltroTipo_000 As SUControls.SUOptionButton
    Public WithEvents optFiltroTipo_001 As SUControls.SUOptionButton
    Public WithEvents optFiltroTipo_002 As SUControls.SUOptionButton
    Friend WithEvents fraMunicipio As SUControls.SUFrame
    Public WithEvents mskCodigoMunicipio As SUControls.SUMask
    Public WithEvents tabFiltros As SUControls.SUSSTab
    Public WithEvents tabFiltros_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents tabFiltros_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents fraBanco As SUControls.SUFrame
    Friend WithEvents fraBairro As SUControls.SUFrame
    Public WithEvents mskCdBairro As SUControls.SUMask
    Friend WithEvents fraAgencia As SUControls.SUFrame
    Public WithEvents mskCdAgencia As SUControls.SUMask

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim btnConsulta As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim btnImprime As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim btnExclui As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim btnLimpa As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim btnIncluiAgencia As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim btnEditaAgencia As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim btnConverte As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim btnExcluiAgencia As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtNomeCompleto = New SUControls.SUMask()
        Me.chkAtivo = New SUControls.SUCheckBox()
        Me.trgBancoAgencia = New SUControls.SUGrid()
        Me.fraSituacao = New SUControls.SUFrame()
        Me.optFiltroAgencias_000 = New SUControls.SUOptionButton()
        Me.optFiltroAgencias_001 = New SUControls.SUOptionButton()
        Me.optFiltroAgencias_002 = New SUControls.SUOptionButton()
        Me.lblRegistros = New SUControls.SULabel()
        Me.mskCdBanco = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraTipoCadastro = New SUControls.SUFrame()
        Me.optFiltroTipo_000 = New SUControls.SUOptionButton()
        Me.optFiltroTipo_001 = New SUControls.SUOptionButton()
        Me.optFiltroTipo_002 = New SUControls.SUOptionButton()
        Me.fraMunicipio = New SUControls.SUFrame()
        Me.mskCodigoMunicipio = New SUControls.SUMask()
        Me.tabFiltros = New SUControls.SUSSTab()
        Me.tabFiltros_TabPage0 = New System.Windows.Forms.TabPage()
        Me.tabFiltros_TabPage1 = New System.Windows.Forms.TabPage()
        Me.fraAgencia = New SUControls.SUFrame()
        Me.mskCdAgencia = New SUControls.SUMask()
        Me.fraBairro = New SUControls.SUFrame()
        Me.mskCdBairro = New SUControls.SUMask()
        Me.fraBanco = New SUControls.SUFrame()
        CType(Me.txtNomeCompleto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgBancoAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraSituacao.SuspendLayout()
        CType(Me.mskCdBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTipoCadastro.SuspendLayout()
        Me.fraMunicipio.SuspendLayout()
        CType(Me.mskCodigoMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabFiltros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabFiltros.SuspendLayout()
        Me.tabFiltros_TabPage0.SuspendLayout()
        Me.tabFiltros_TabPage1.SuspendLayout()
        Me.fraAgencia.SuspendLayout()
        CType(Me.mskCdAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraBairro.SuspendLayout()
        CType(Me.mskCdBairro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraBanco.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtNomeCompleto
        '
        Me.txtNomeCompleto.Caption = "Nome Completo:"
        Me.txtNomeCompleto.ConsiderNullAsZero = False
        Me.txtNomeCompleto.ConsiderNumberAsString = True
        Me.txtNomeCompleto.Enabled = False
        Me.txtNomeCompleto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNomeCompleto.KeyPreview = True
        Me.txtNomeCompleto.Location = New System.Drawing.Point(7, 38)
        Me.txtNomeCompleto.MaxLength = 100
        Me.txtNomeCompleto.Name = "txtNomeCompleto"
        Me.txtNomeCompleto.Size = New System.Drawing.Size(417, 20)
        Me.txtNomeCompleto.TabIndex = 1
        '
        'chkAtivo
        '
        Me.chkAtivo.Enabled = False
        Me.chkAtivo.Location = New System.Drawing.Point(430, 38)
        Me.chkAtivo.Name = "chkAtivo"
        Me.chkAtivo.Size = New System.Drawing.Size(63, 20)
        Me.chkAtivo.TabIndex = 2
        Me.chkAtivo.Text = "Ativo"
        Me.chkAtivo.UseVisualStyleBackColor = True
        '
        'trgBancoAgencia
        '
        Me.trgBancoAgencia.AutoRedraw = True
        Me.trgBancoAgencia.Editable = True
        Me.trgBancoAgencia.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgBancoAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgBancoAgencia.HasPopUpMenu = True
        Me.trgBancoAgencia.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Editable = True
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.trgBancoAgencia.Layouts.Add(SuGridLayout1)
        Me.trgBancoAgencia.Location = New System.Drawing.Point(3, 3)
        Me.trgBancoAgencia.Name = "trgBancoAgencia"
        Me.trgBancoAgencia.Size = New System.Drawing.Size(810, 268)
        Me.trgBancoAgencia.TabIndex = 0
        Me.trgBancoAgencia.UserLayout = False
        '
        'fraSituacao
        '
        Me.fraSituacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraSituacao.Controls.Add(Me.optFiltroAgencias_000)
        Me.fraSituacao.Controls.Add(Me.optFiltroAgencias_001)
        Me.fraSituacao.Controls.Add(Me.optFiltroAgencias_002)
        Me.fraSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSituacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSituacao.Location = New System.Drawing.Point(5, 7)
        Me.fraSituacao.Name = "fraSituacao"
        Me.fraSituacao.Size = New System.Drawing.Size(303, 40)
        Me.fraSituacao.TabIndex = 0
        Me.fraSituacao.TabStop = False
        Me.fraSituacao.Text = "Situação"
        '
        'optFiltroAgencias_000
        '
        Me.optFiltroAgencias_000.BackColor = System.Drawing.SystemColors.Control
        Me.optFiltroAgencias_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFiltroAgencias_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFiltroAgencias_000.Location = New System.Drawing.Point(8, 14)
        Me.optFiltroAgencias_000.Name = "optFiltroAgencias_000"
        Me.optFiltroAgencias_000.Size = New System.Drawing.Size(63, 21)
        Me.optFiltroAgencias_000.TabIndex = 0
        Me.optFiltroAgencias_000.Text = "Todas"
        Me.optFiltroAgencias_000.UseVisualStyleBackColor = False
        '
        'optFiltroAgencias_001
        '
        Me.optFiltroAgencias_001.BackColor = System.Drawing.SystemColors.Control
        Me.optFiltroAgencias_001.Checked = True
        Me.optFiltroAgencias_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFiltroAgencias_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFiltroAgencias_001.Location = New System.Drawing.Point(77, 14)
        Me.optFiltroAgencias_001.Name = "optFiltroAgencias_001"
        Me.optFiltroAgencias_001.Size = New System.Drawing.Size(66, 21)
        Me.optFiltroAgencias_001.TabIndex = 1
        Me.optFiltroAgencias_001.TabStop = True
        Me.optFiltroAgencias_001.Text = "Ativas"
        Me.optFiltroAgencias_001.UseVisualStyleBackColor = False
        '
        'optFiltroAgencias_002
        '
        Me.optFiltroAgencias_002.BackColor = System.Drawing.SystemColors.Control
        Me.optFiltroAgencias_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFiltroAgencias_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFiltroAgencias_002.Location = New System.Drawing.Point(144, 14)
        Me.optFiltroAgencias_002.Name = "optFiltroAgencias_002"
        Me.optFiltroAgencias_002.Size = New System.Drawing.Size(67, 21)
        Me.optFiltroAgencias_002.TabIndex = 2
        Me.optFiltroAgencias_002.Text = "Inativas"
        Me.optFiltroAgencias_002.UseVisualStyleBackColor = False
        '
        'lblRegistros
        '
        Me.lblRegistros.BackColor = System.Drawing.SystemColors.Control
        Me.lblRegistros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegistros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRegistros.Location = New System.Drawing.Point(608, 276)
        Me.lblRegistros.Name = "lblRegistros"
        Me.lblRegistros.Size = New System.Drawing.Size(208, 13)
        Me.lblRegistros.TabIndex = 1
        Me.lblRegistros.Text = "Quantidade de Registros:"
        Me.lblRegistros.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskCdBanco
        '
        Me.mskCdBanco.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdBanco.Caption = "Código:"
        Me.mskCdBanco.ConsiderNullAsZero = False
        Me.mskCdBanco.ConsiderNumberAsString = True
        Me.mskCdBanco.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdBanco.DescriptionLength = 30
        Me.mskCdBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdBanco.HelpButton = True
        Me.mskCdBanco.HelpContextID = 11
        Me.mskCdBanco.KeyPreview = True
        Me.mskCdBanco.Location = New System.Drawing.Point(51, 12)
        Me.mskCdBanco.Mask = "####"
        Me.mskCdBanco.Name = "mskCdBanco"
        Me.mskCdBanco.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskCdBanco.Size = New System.Drawing.Size(442, 20)
        Me.mskCdBanco.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        btnConsulta.AccessKey = "C"
        btnConsulta.Text = "Consulta"
        btnImprime.AccessKey = "I"
        btnImprime.Text = "Imprime"
        btnExclui.AccessKey = "E"
        btnExclui.Text = "Exclui"
        btnLimpa.AccessKey = "L"
        btnLimpa.CausesValidation = False
        btnLimpa.SeparatorAfter = True
        btnLimpa.Text = "Limpa"
        btnIncluiAgencia.Picture = My.Resources.BotaoIncluirOrdem
        btnIncluiAgencia.Text = BOTAO_INCLUI_AGENCIA
        btnEditaAgencia.Picture = My.Resources.BotaoEditarOrdem
        btnEditaAgencia.Text = BOTAO_EDITA_AGENCIA
        btnConverte.Picture = My.Resources.ConvertTableToText
        btnConverte.Text = BOTAO_CONVERTE
        btnExcluiAgencia.Picture = My.Resources.BotaoRemoverOrdem
        btnExcluiAgencia.SeparatorAfter = True
        btnExcluiAgencia.Text = BOTAO_EXCLUI_AGENCIA
        Me.sbbButtonBar.Buttons.Add(btnConsulta)
        Me.sbbButtonBar.Buttons.Add(btnImprime)
        Me.sbbButtonBar.Buttons.Add(btnExclui)
        Me.sbbButtonBar.Buttons.Add(btnLimpa)
        Me.sbbButtonBar.Buttons.Add(btnIncluiAgencia)
        Me.sbbButtonBar.Buttons.Add(btnEditaAgencia)
        Me.sbbButtonBar.Buttons.Add(btnConverte)
        Me.sbbButtonBar.Buttons.Add(btnExcluiAgencia)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(833, 28)
        Me.sbbButtonBar.TabIndex = 7
        '
        'fraTipoCadastro
        '
        Me.fraTipoCadastro.BackColor = System.Drawing.SystemColors.Control
        Me.fraTipoCadastro.Controls.Add(Me.optFiltroTipo_000)
        Me.fraTipoCadastro.Controls.Add(Me.optFiltroTipo_001)
        Me.fraTipoCadastro.Controls.Add(Me.optFiltroTipo_002)
        Me.fraTipoCadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTipoCadastro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTipoCadastro.Location = New System.Drawing.Point(314, 7)
        Me.fraTipoCadastro.Name = "fraTipoCadastro"
        Me.fraTipoCadastro.Size = New System.Drawing.Size(483, 40)
        Me.fraTipoCadastro.TabIndex = 1
        Me.fraTipoCadastro.TabStop = False
        Me.fraTipoCadastro.Text = "Tipo Cadastro"
        '
        'optFiltroTipo_000
        '
        Me.optFiltroTipo_000.BackColor = System.Drawing.SystemColors.Control
        Me.optFiltroTipo_000.Checked = True
        Me.optFiltroTipo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFiltroTipo_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFiltroTipo_000.Location = New System.Drawing.Point(8, 14)
        Me.optFiltroTipo_000.Name = "optFiltroTipo_000"
        Me.optFiltroTipo_000.Size = New System.Drawing.Size(63, 21)
        Me.optFiltroTipo_000.TabIndex = 0
        Me.optFiltroTipo_000.TabStop = True
        Me.optFiltroTipo_000.Text = "Todos"
        Me.optFiltroTipo_000.UseVisualStyleBackColor = False
        '
        'optFiltroTipo_001
        '
        Me.optFiltroTipo_001.BackColor = System.Drawing.SystemColors.Control
        Me.optFiltroTipo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFiltroTipo_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFiltroTipo_001.Location = New System.Drawing.Point(77, 14)
        Me.optFiltroTipo_001.Name = "optFiltroTipo_001"
        Me.optFiltroTipo_001.Size = New System.Drawing.Size(66, 21)
        Me.optFiltroTipo_001.TabIndex = 1
        Me.optFiltroTipo_001.TabStop = True
        Me.optFiltroTipo_001.Text = "Agência"
        Me.optFiltroTipo_001.UseVisualStyleBackColor = False
        '
        'optFiltroTipo_002
        '
        Me.optFiltroTipo_002.BackColor = System.Drawing.SystemColors.Control
        Me.optFiltroTipo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFiltroTipo_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFiltroTipo_002.Location = New System.Drawing.Point(149, 14)
        Me.optFiltroTipo_002.Name = "optFiltroTipo_002"
        Me.optFiltroTipo_002.Size = New System.Drawing.Size(131, 21)
        Me.optFiltroTipo_002.TabIndex = 2
        Me.optFiltroTipo_002.TabStop = True
        Me.optFiltroTipo_002.Text = "Posto de Atendimento"
        Me.optFiltroTipo_002.UseVisualStyleBackColor = False
        '
        'fraMunicipio
        '
        Me.fraMunicipio.Controls.Add(Me.mskCodigoMunicipio)
        Me.fraMunicipio.Location = New System.Drawing.Point(4, 53)
        Me.fraMunicipio.Name = "fraMunicipio"
        Me.fraMunicipio.Size = New System.Drawing.Size(793, 48)
        Me.fraMunicipio.TabIndex = 2
        Me.fraMunicipio.TabStop = False
        Me.fraMunicipio.Text = "Município"
        '
        'mskCodigoMunicipio
        '
        Me.mskCodigoMunicipio.Caption = "Código:"
        Me.mskCodigoMunicipio.ConsiderNullAsZero = False
        Me.mskCodigoMunicipio.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCodigoMunicipio.DescriptionLength = 25
        Me.mskCodigoMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoMunicipio.HelpButton = True
        Me.mskCodigoMunicipio.KeyPreview = True
        Me.mskCodigoMunicipio.Location = New System.Drawing.Point(8, 19)
        Me.mskCodigoMunicipio.Mask = "########"
        Me.mskCodigoMunicipio.Name = "mskCodigoMunicipio"
        Me.mskCodigoMunicipio.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskCodigoMunicipio.Size = New System.Drawing.Size(411, 20)
        Me.mskCodigoMunicipio.TabIndex = 0
        '
        'tabFiltros
        '
        Me.tabFiltros.Controls.Add(Me.tabFiltros_TabPage0)
        Me.tabFiltros.Controls.Add(Me.tabFiltros_TabPage1)
        Me.tabFiltros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabFiltros.ItemSize = New System.Drawing.Size(62, 20)
        Me.tabFiltros.Location = New System.Drawing.Point(4, 105)
        Me.tabFiltros.Multiline = True
        Me.tabFiltros.Name = "tabFiltros"
        Me.tabFiltros.SelectedIndex = 0
        Me.tabFiltros.ShowToolTips = True
        Me.tabFiltros.Size = New System.Drawing.Size(827, 322)
        Me.tabFiltros.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabFiltros.Tab = CType(0, Short)
        Me.tabFiltros.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabFiltros.TabIndex = 3
        Me.tabFiltros.TabMaxWidth = 0!
        '
        'tabFiltros_TabPage0
        '
        Me.tabFiltros_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tabFiltros_TabPage0.Controls.Add(Me.lblRegistros)
        Me.tabFiltros_TabPage0.Controls.Add(Me.trgBancoAgencia)
        Me.tabFiltros_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabFiltros_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.tabFiltros_TabPage0.Name = "tabFiltros_TabPage0"
        Me.tabFiltros_TabPage0.Size = New System.Drawing.Size(819, 294)
        Me.tabFiltros_TabPage0.TabIndex = 0
        Me.tabFiltros_TabPage0.Text = "Agências"
        '
        'tabFiltros_TabPage1
        '
        Me.tabFiltros_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.tabFiltros_TabPage1.Controls.Add(Me.fraAgencia)
        Me.tabFiltros_TabPage1.Controls.Add(Me.fraBairro)
        Me.tabFiltros_TabPage1.Controls.Add(Me.fraTipoCadastro)
        Me.tabFiltros_TabPage1.Controls.Add(Me.fraMunicipio)
        Me.tabFiltros_TabPage1.Controls.Add(Me.fraSituacao)
        Me.tabFiltros_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabFiltros_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.tabFiltros_TabPage1.Name = "tabFiltros_TabPage1"
        Me.tabFiltros_TabPage1.Size = New System.Drawing.Size(819, 294)
        Me.tabFiltros_TabPage1.TabIndex = 1
        Me.tabFiltros_TabPage1.Text = "Filtros Secundários"
        '
        'fraAgencia
        '
        Me.fraAgencia.Controls.Add(Me.mskCdAgencia)
        Me.fraAgencia.Location = New System.Drawing.Point(5, 162)
        Me.fraAgencia.Name = "fraAgencia"
        Me.fraAgencia.Size = New System.Drawing.Size(792, 46)
        Me.fraAgencia.TabIndex = 4
        Me.fraAgencia.TabStop = False
        Me.fraAgencia.Text = "Agência"
        '
        'mskCdAgencia
        '
        Me.mskCdAgencia.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdAgencia.Caption = "Código:"
        Me.mskCdAgencia.ConsiderNullAsZero = False
        Me.mskCdAgencia.ConsiderNumberAsString = True
        Me.mskCdAgencia.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdAgencia.DescriptionLength = 35
        Me.mskCdAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdAgencia.HelpButton = True
        Me.mskCdAgencia.HelpContextID = 10
        Me.mskCdAgencia.KeyPreview = True
        Me.mskCdAgencia.Location = New System.Drawing.Point(7, 19)
        Me.mskCdAgencia.Mask = "####"
        Me.mskCdAgencia.Name = "mskCdAgencia"
        Me.mskCdAgencia.Size = New System.Drawing.Size(522, 20)
        Me.mskCdAgencia.TabIndex = 2
        '
        'fraBairro
        '
        Me.fraBairro.Controls.Add(Me.mskCdBairro)
        Me.fraBairro.Location = New System.Drawing.Point(5, 107)
        Me.fraBairro.Name = "fraBairro"
        Me.fraBairro.Size = New System.Drawing.Size(792, 49)
        Me.fraBairro.TabIndex = 3
        Me.fraBairro.TabStop = False
        Me.fraBairro.Text = "Bairro"
        '
        'mskCdBairro
        '
        Me.mskCdBairro.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdBairro.Caption = "Código:"
        Me.mskCdBairro.ConsiderNullAsZero = False
        Me.mskCdBairro.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdBairro.DescriptionLength = 25
        Me.mskCdBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdBairro.HelpButton = True
        Me.mskCdBairro.KeyPreview = True
        Me.mskCdBairro.Location = New System.Drawing.Point(7, 19)
        Me.mskCdBairro.Mask = "#######"
        Me.mskCdBairro.Name = "mskCdBairro"
        Me.mskCdBairro.Size = New System.Drawing.Size(412, 20)
        Me.mskCdBairro.TabIndex = 6
        '
        'fraBanco
        '
        Me.fraBanco.BackColor = System.Drawing.SystemColors.Control
        Me.fraBanco.Controls.Add(Me.mskCdBanco)
        Me.fraBanco.Controls.Add(Me.txtNomeCompleto)
        Me.fraBanco.Controls.Add(Me.chkAtivo)
        Me.fraBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBanco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBanco.Location = New System.Drawing.Point(4, 34)
        Me.fraBanco.Name = "fraBanco"
        Me.fraBanco.Size = New System.Drawing.Size(817, 65)
        Me.fraBanco.TabIndex = 0
        Me.fraBanco.TabStop = False
        Me.fraBanco.Text = "Banco"
        '
        'frmBancoAgencia
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(833, 434)
        Me.Controls.Add(Me.fraBanco)
        Me.Controls.Add(Me.tabFiltros)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(300, 101)
        Me.MaxButton = False
        Me.Name = "frmBancoAgencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Banco e Agência"
        CType(Me.txtNomeCompleto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgBancoAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraSituacao.ResumeLayout(False)
        CType(Me.mskCdBanco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTipoCadastro.ResumeLayout(False)
        Me.fraMunicipio.ResumeLayout(False)
        CType(Me.mskCodigoMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabFiltros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabFiltros.ResumeLayout(False)
        Me.tabFiltros_TabPage0.ResumeLayout(False)
        Me.tabFiltros_TabPage1.ResumeLayout(False)
        Me.fraAgencia.ResumeLayout(False)
        CType(Me.mskCdAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraBairro.ResumeLayout(False)
        CType(Me.mskCdBairro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraBanco.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

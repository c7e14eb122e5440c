<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametroConsultaDespesa
    Inherits SUControls.SUForm

    'Form overrides dispose to clean up the component list.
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboTipoVinculo = New SUControls.SUComboBox()
        Me.cboTipoEsfera = New SUControls.SUComboBox()
        Me.cboTipoDotacao = New SUControls.SUComboBox()
        Me.mskCdFonteRecurso = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskCdProjAtiv = New SUControls.SUMask()
        Me.mskCdCatEconomica = New SUControls.SUMask()
        Me.mskCdOrgao = New SUControls.SUMask()
        Me.mskcdDepartamento = New SUControls.SUMask()
        Me.mskCodigoAplicacao = New SUControls.SUMask()
        Me.mskcdFuncao = New SUControls.SUMask()
        Me.mskcdPrograma = New SUControls.SUMask()
        Me.mskcdSubfuncao = New SUControls.SUMask()
        Me.mskCdUnidade = New SUControls.SUMask()
        Me.Label14 = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.lblTipoDotacao = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.cboTipoTransferencia = New SUControls.SUComboBox()
        Me.lblTipoTransferencia = New SUControls.SULabel()
        CType(Me.mskCdFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdProjAtiv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCatEconomica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigoAplicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFuncao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdPrograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdSubfuncao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboTipoVinculo
        '
        Me.cboTipoVinculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoVinculo.Location = New System.Drawing.Point(140, 324)
        Me.cboTipoVinculo.Name = "cboTipoVinculo"
        Me.cboTipoVinculo.Size = New System.Drawing.Size(101, 21)
        Me.cboTipoVinculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoVinculo.TabIndex = 12
        '
        'cboTipoEsfera
        '
        Me.cboTipoEsfera.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoEsfera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoEsfera.Location = New System.Drawing.Point(336, 292)
        Me.cboTipoEsfera.Name = "cboTipoEsfera"
        Me.cboTipoEsfera.Size = New System.Drawing.Size(117, 21)
        Me.cboTipoEsfera.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoEsfera.TabIndex = 11
        '
        'cboTipoDotacao
        '
        Me.cboTipoDotacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoDotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoDotacao.Location = New System.Drawing.Point(140, 292)
        Me.cboTipoDotacao.Name = "cboTipoDotacao"
        Me.cboTipoDotacao.Size = New System.Drawing.Size(153, 21)
        Me.cboTipoDotacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoDotacao.TabIndex = 10
        '
        'mskCdFonteRecurso
        '
        Me.mskCdFonteRecurso.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdFonteRecurso.Caption = "Fonte de Recursos:"
        Me.mskCdFonteRecurso.ConsiderNullAsZero = False
        Me.mskCdFonteRecurso.ConsiderNumberAsString = True
        Me.mskCdFonteRecurso.DataType = SUControls.SUMaskDataType.mskInteger
        Me.mskCdFonteRecurso.DescriptionLength = 29
        Me.mskCdFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFonteRecurso.HelpButton = True
        Me.mskCdFonteRecurso.KeyPreview = True
        Me.mskCdFonteRecurso.Location = New System.Drawing.Point(36, 237)
        Me.mskCdFonteRecurso.Mask = "0"
        Me.mskCdFonteRecurso.Name = "mskCdFonteRecurso"
        Me.mskCdFonteRecurso.Scrollbars = SUControls.SUMaskScrollbars.asHorizontal
        Me.mskCdFonteRecurso.Size = New System.Drawing.Size(512, 20)
        Me.mskCdFonteRecurso.TabIndex = 8
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "C"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Consulta"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(695, 39)
        Me.sbbButtonBar.TabIndex = 13
        '
        'mskCdProjAtiv
        '
        Me.mskCdProjAtiv.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdProjAtiv.Caption = "Proj./Ativ.:"
        Me.mskCdProjAtiv.ConsiderNullAsZero = False
        Me.mskCdProjAtiv.ConsiderNumberAsString = True
        Me.mskCdProjAtiv.DescriptionLength = 30
        Me.mskCdProjAtiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdProjAtiv.HelpButton = True
        Me.mskCdProjAtiv.KeyPreview = True
        Me.mskCdProjAtiv.Location = New System.Drawing.Point(80, 189)
        Me.mskCdProjAtiv.Mask = "&&&&"
        Me.mskCdProjAtiv.MaxLength = 32767
        Me.mskCdProjAtiv.Name = "mskCdProjAtiv"
        Me.mskCdProjAtiv.Scrollbars = SUControls.SUMaskScrollbars.asHorizontal
        Me.mskCdProjAtiv.Size = New System.Drawing.Size(466, 20)
        Me.mskCdProjAtiv.TabIndex = 6
        '
        'mskCdCatEconomica
        '
        Me.mskCdCatEconomica.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdCatEconomica.ConsiderNullAsZero = False
        Me.mskCdCatEconomica.ConsiderNumberAsString = True
        Me.mskCdCatEconomica.DescriptionLength = 27
        Me.mskCdCatEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCatEconomica.HelpButton = True
        Me.mskCdCatEconomica.KeyPreview = True
        Me.mskCdCatEconomica.Location = New System.Drawing.Point(140, 213)
        Me.mskCdCatEconomica.MaxLength = 32767
        Me.mskCdCatEconomica.Name = "mskCdCatEconomica"
        Me.mskCdCatEconomica.Required = True
        Me.mskCdCatEconomica.Scrollbars = SUControls.SUMaskScrollbars.asHorizontal
        Me.mskCdCatEconomica.Size = New System.Drawing.Size(529, 20)
        Me.mskCdCatEconomica.TabIndex = 7
        '
        'mskCdOrgao
        '
        Me.mskCdOrgao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdOrgao.Caption = "Órgão:"
        Me.mskCdOrgao.ConsiderNullAsZero = False
        Me.mskCdOrgao.ConsiderNumberAsString = True
        Me.mskCdOrgao.DataType = SUControls.SUMaskDataType.mskInteger
        Me.mskCdOrgao.DescriptionLength = 30
        Me.mskCdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdOrgao.HelpButton = True
        Me.mskCdOrgao.KeyPreview = True
        Me.mskCdOrgao.Location = New System.Drawing.Point(100, 43)
        Me.mskCdOrgao.Mask = "##"
        Me.mskCdOrgao.Name = "mskCdOrgao"
        Me.mskCdOrgao.Scrollbars = SUControls.SUMaskScrollbars.asHorizontal
        Me.mskCdOrgao.Size = New System.Drawing.Size(448, 20)
        Me.mskCdOrgao.TabIndex = 0
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdDepartamento.Caption = "Unidade Executora:"
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.mskInteger
        Me.mskcdDepartamento.DescriptionLength = 30
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.KeyPreview = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(36, 92)
        Me.mskcdDepartamento.Mask = "####"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.asHorizontal
        Me.mskcdDepartamento.Size = New System.Drawing.Size(511, 20)
        Me.mskcdDepartamento.TabIndex = 2
        Me.mskcdDepartamento.Visible = False
        '
        'mskCodigoAplicacao
        '
        Me.mskCodigoAplicacao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCodigoAplicacao.Caption = "Código de Aplicação:"
        Me.mskCodigoAplicacao.ConsiderNullAsZero = False
        Me.mskCodigoAplicacao.DescriptionLength = 40
        Me.mskCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoAplicacao.HelpButton = True
        Me.mskCodigoAplicacao.KeyPreview = True
        Me.mskCodigoAplicacao.Location = New System.Drawing.Point(28, 262)
        Me.mskCodigoAplicacao.MaxLength = 32767
        Me.mskCodigoAplicacao.Name = "mskCodigoAplicacao"
        Me.mskCodigoAplicacao.Scrollbars = SUControls.SUMaskScrollbars.asHorizontal
        Me.mskCodigoAplicacao.Size = New System.Drawing.Size(642, 20)
        Me.mskCodigoAplicacao.TabIndex = 9
        Me.mskCodigoAplicacao.Visible = False
        '
        'mskcdFuncao
        '
        Me.mskcdFuncao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdFuncao.Caption = "Função:"
        Me.mskcdFuncao.ConsiderNullAsZero = False
        Me.mskcdFuncao.DataType = SUControls.SUMaskDataType.mskInteger
        Me.mskcdFuncao.DescriptionLength = 39
        Me.mskcdFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFuncao.HelpButton = True
        Me.mskcdFuncao.KeyPreview = True
        Me.mskcdFuncao.Location = New System.Drawing.Point(92, 116)
        Me.mskcdFuncao.Mask = "##"
        Me.mskcdFuncao.Name = "mskcdFuncao"
        Me.mskcdFuncao.Scrollbars = SUControls.SUMaskScrollbars.asHorizontal
        Me.mskcdFuncao.Size = New System.Drawing.Size(554, 20)
        Me.mskcdFuncao.TabIndex = 3
        '
        'mskcdPrograma
        '
        Me.mskcdPrograma.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdPrograma.Caption = "Programa:"
        Me.mskcdPrograma.ConsiderNullAsZero = False
        Me.mskcdPrograma.DataType = SUControls.SUMaskDataType.mskInteger
        Me.mskcdPrograma.DescriptionLength = 39
        Me.mskcdPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdPrograma.HelpButton = True
        Me.mskcdPrograma.KeyPreview = True
        Me.mskcdPrograma.Location = New System.Drawing.Point(84, 164)
        Me.mskcdPrograma.Mask = "###0"
        Me.mskcdPrograma.Name = "mskcdPrograma"
        Me.mskcdPrograma.Scrollbars = SUControls.SUMaskScrollbars.asHorizontal
        Me.mskcdPrograma.Size = New System.Drawing.Size(561, 20)
        Me.mskcdPrograma.TabIndex = 5
        '
        'mskcdSubfuncao
        '
        Me.mskcdSubfuncao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdSubfuncao.Caption = "SubFunção:"
        Me.mskcdSubfuncao.ConsiderNullAsZero = False
        Me.mskcdSubfuncao.DataType = SUControls.SUMaskDataType.mskInteger
        Me.mskcdSubfuncao.DescriptionLength = 39
        Me.mskcdSubfuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdSubfuncao.HelpButton = True
        Me.mskcdSubfuncao.KeyPreview = True
        Me.mskcdSubfuncao.Location = New System.Drawing.Point(72, 140)
        Me.mskcdSubfuncao.Mask = "###0"
        Me.mskcdSubfuncao.Name = "mskcdSubfuncao"
        Me.mskcdSubfuncao.Scrollbars = SUControls.SUMaskScrollbars.asHorizontal
        Me.mskcdSubfuncao.Size = New System.Drawing.Size(574, 20)
        Me.mskcdSubfuncao.TabIndex = 4
        '
        'mskCdUnidade
        '
        Me.mskCdUnidade.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdUnidade.Caption = "Unidade Orçamentária:"
        Me.mskCdUnidade.ConsiderNullAsZero = False
        Me.mskCdUnidade.DataType = SUControls.SUMaskDataType.mskInteger
        Me.mskCdUnidade.DescriptionLength = 39
        Me.mskCdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUnidade.HelpButton = True
        Me.mskCdUnidade.KeyPreview = True
        Me.mskCdUnidade.Location = New System.Drawing.Point(20, 68)
        Me.mskCdUnidade.Mask = "###"
        Me.mskCdUnidade.Name = "mskCdUnidade"
        Me.mskCdUnidade.Scrollbars = SUControls.SUMaskScrollbars.asHorizontal
        Me.mskCdUnidade.Size = New System.Drawing.Size(626, 20)
        Me.mskCdUnidade.TabIndex = 1
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(42, 328)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(97, 13)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "Tipo de Recurso:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(294, 296)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Esfera:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTipoDotacao
        '
        Me.lblTipoDotacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoDotacao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipoDotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoDotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoDotacao.Location = New System.Drawing.Point(48, 296)
        Me.lblTipoDotacao.Name = "lblTipoDotacao"
        Me.lblTipoDotacao.Size = New System.Drawing.Size(91, 17)
        Me.lblTipoDotacao.TabIndex = 19
        Me.lblTipoDotacao.Text = "Tipo de Dotação:"
        Me.lblTipoDotacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(25, 216)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(114, 17)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Natureza da Despesa:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTipoTransferencia
        '
        Me.cboTipoTransferencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoTransferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoTransferencia.Location = New System.Drawing.Point(140, 353)
        Me.cboTipoTransferencia.Name = "cboTipoTransferencia"
        Me.cboTipoTransferencia.Size = New System.Drawing.Size(402, 21)
        Me.cboTipoTransferencia.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoTransferencia.TabIndex = 13
        Me.cboTipoTransferencia.Visible = False
        '
        'lblTipoTransferencia
        '
        Me.lblTipoTransferencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoTransferencia.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipoTransferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoTransferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoTransferencia.Location = New System.Drawing.Point(23, 356)
        Me.lblTipoTransferencia.Name = "lblTipoTransferencia"
        Me.lblTipoTransferencia.Size = New System.Drawing.Size(114, 13)
        Me.lblTipoTransferencia.TabIndex = 23
        Me.lblTipoTransferencia.Text = "Tipo de Transferência:"
        Me.lblTipoTransferencia.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblTipoTransferencia.Visible = False
        '
        'frmParametroConsultaDespesa
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDouble
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(695, 386)
        Me.Controls.Add(Me.cboTipoTransferencia)
        Me.Controls.Add(Me.lblTipoTransferencia)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboTipoVinculo)
        Me.Controls.Add(Me.cboTipoEsfera)
        Me.Controls.Add(Me.cboTipoDotacao)
        Me.Controls.Add(Me.mskCdFonteRecurso)
        Me.Controls.Add(Me.mskCdProjAtiv)
        Me.Controls.Add(Me.mskCdCatEconomica)
        Me.Controls.Add(Me.mskCdOrgao)
        Me.Controls.Add(Me.mskcdDepartamento)
        Me.Controls.Add(Me.mskCodigoAplicacao)
        Me.Controls.Add(Me.mskcdFuncao)
        Me.Controls.Add(Me.mskcdPrograma)
        Me.Controls.Add(Me.mskcdSubfuncao)
        Me.Controls.Add(Me.mskCdUnidade)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblTipoDotacao)
        Me.Controls.Add(Me.Label3)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(455, 157)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmParametroConsultaDespesa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Argumentos para Pesquisa da Despesa"
        CType(Me.mskCdFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdProjAtiv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCatEconomica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigoAplicacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFuncao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdPrograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdSubfuncao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents cboTipoVinculo As SUControls.SUComboBox
    Public WithEvents cboTipoEsfera As SUControls.SUComboBox
    Public WithEvents cboTipoDotacao As SUControls.SUComboBox
    Public WithEvents mskCdFonteRecurso As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCdProjAtiv As SUControls.SUMask
    Public WithEvents mskCdCatEconomica As SUControls.SUMask
    Public WithEvents mskCdOrgao As SUControls.SUMask
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents mskCodigoAplicacao As SUControls.SUMask
    Public WithEvents mskcdFuncao As SUControls.SUMask
    Public WithEvents mskcdPrograma As SUControls.SUMask
    Public WithEvents mskcdSubfuncao As SUControls.SUMask
    Public WithEvents mskCdUnidade As SUControls.SUMask
    Public WithEvents Label14 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents lblTipoDotacao As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents cboTipoTransferencia As SUControls.SUComboBox
    Public WithEvents lblTipoTransferencia As SUControls.SULabel
End Class

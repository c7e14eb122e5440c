Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMovimentoCedencia
    Inherits frmBase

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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMovimentoCedencia))
    Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
    Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
    Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
    Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.fraEntidade = New SUControls.SUFrame()
    Me.cmdAtoLegal = New SUControls.SUFocusButton()
    Me.mskcdAfastamento = New SUControls.SUMask()
    Me.cmdCancela = New SUControls.SUCommandButton()
    Me.msksqContratoEntidade = New SUControls.SUMask()
    Me.txtMatriculaEntidade = New SUControls.SUMask()
    Me.txtObservacao = New SUControls.SUMask()
    Me.cboPagamento = New SUControls.SUComboBox()
    Me.cboCedido = New SUControls.SUComboBox()
    Me.cmdOK = New SUControls.SUCommandButton()
    Me.txtMatriculaESocialRecebidoEntidade = New SUControls.SUMask()
    Me.mskDtAdmissaoRecebido = New SUControls.SUMask()
    Me.mskCdCategoriaRecebido = New SUControls.SUMask()
    Me.Label1_000 = New SUControls.SULabel()
    Me.lblAfastamento = New SUControls.SULabel()
    Me.Label1_004 = New SUControls.SULabel()
    Me.Label1_003 = New SUControls.SULabel()
    Me.Label1_001 = New SUControls.SULabel()
    Me.Label3 = New SUControls.SULabel()
    Me.Label2 = New SUControls.SULabel()
    Me.lblObservacao = New SUControls.SULabel()
    Me.lblEntidade = New SUControls.SULabel()
    Me.mskSqContrato = New SUControls.SUMask()
    Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
    Me.txtCdMatricula = New SUControls.SUMask()
    Me.trgHistoricoCedencia = New SUControls.SUGrid()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.txtNmFuncionario = New SUControls.SUMask()
    Me.fraEntidade.SuspendLayout()
    CType(Me.mskcdAfastamento, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.msksqContratoEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtMatriculaEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtObservacao, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtMatriculaESocialRecebidoEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDtAdmissaoRecebido, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskCdCategoriaRecebido, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.trgHistoricoCedencia, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'fraEntidade
    '
    Me.fraEntidade.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.fraEntidade.BackColor = System.Drawing.SystemColors.Control
    Me.fraEntidade.Controls.Add(Me.cmdAtoLegal)
    Me.fraEntidade.Controls.Add(Me.mskcdAfastamento)
    Me.fraEntidade.Controls.Add(Me.cmdCancela)
    Me.fraEntidade.Controls.Add(Me.msksqContratoEntidade)
    Me.fraEntidade.Controls.Add(Me.txtMatriculaEntidade)
    Me.fraEntidade.Controls.Add(Me.txtObservacao)
    Me.fraEntidade.Controls.Add(Me.cboPagamento)
    Me.fraEntidade.Controls.Add(Me.cboCedido)
    Me.fraEntidade.Controls.Add(Me.cmdOK)
    Me.fraEntidade.Controls.Add(Me.txtMatriculaESocialRecebidoEntidade)
    Me.fraEntidade.Controls.Add(Me.mskDtAdmissaoRecebido)
    Me.fraEntidade.Controls.Add(Me.mskCdCategoriaRecebido)
    Me.fraEntidade.Controls.Add(Me.Label1_000)
    Me.fraEntidade.Controls.Add(Me.lblAfastamento)
    Me.fraEntidade.Controls.Add(Me.Label1_004)
    Me.fraEntidade.Controls.Add(Me.Label1_003)
    Me.fraEntidade.Controls.Add(Me.Label1_001)
    Me.fraEntidade.Controls.Add(Me.Label3)
    Me.fraEntidade.Controls.Add(Me.Label2)
    Me.fraEntidade.Controls.Add(Me.lblObservacao)
    Me.fraEntidade.Controls.Add(Me.lblEntidade)
    Me.fraEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraEntidade.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraEntidade.Location = New System.Drawing.Point(27, 96)
    Me.fraEntidade.Name = "fraEntidade"
    Me.fraEntidade.Size = New System.Drawing.Size(606, 284)
    Me.fraEntidade.TabIndex = 4
    Me.fraEntidade.TabStop = False
    Me.fraEntidade.Text = "Informações para Cedência entre Entidades"
    Me.fraEntidade.Visible = False
    '
    'cmdAtoLegal
    '
    Me.cmdAtoLegal.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdAtoLegal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdAtoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdAtoLegal.HelpContextID = 138000
    Me.cmdAtoLegal.Image = CType(resources.GetObject("cmdAtoLegal.Image"), System.Drawing.Image)
    Me.cmdAtoLegal.Location = New System.Drawing.Point(110, 103)
    Me.cmdAtoLegal.Name = "cmdAtoLegal"
    Me.cmdAtoLegal.Picture = CType(resources.GetObject("cmdAtoLegal.Picture"), System.Drawing.Image)
    Me.cmdAtoLegal.Size = New System.Drawing.Size(89, 23)
    Me.cmdAtoLegal.Style = VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdAtoLegal.TabIndex = 9
    Me.cmdAtoLegal.TabStop = False
    Me.cmdAtoLegal.Text = "&Ato Legal"
    Me.cmdAtoLegal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdAtoLegal.UseVisualStyleBackColor = False
    Me.cmdAtoLegal.Visible = False
    '
    'mskcdAfastamento
    '
    Me.mskcdAfastamento.ConsiderNullAsZero = False
    Me.mskcdAfastamento.DataType = SUControls.SUMaskDataType.Numeric
    Me.mskcdAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdAfastamento.HelpButton = True
    Me.mskcdAfastamento.HelpContextID = 138000
    Me.mskcdAfastamento.KeyPreview = True
    Me.mskcdAfastamento.Location = New System.Drawing.Point(111, 74)
    Me.mskcdAfastamento.Mask = "##"
    Me.mskcdAfastamento.Name = "mskcdAfastamento"
    Me.mskcdAfastamento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
    Me.mskcdAfastamento.Size = New System.Drawing.Size(43, 20)
    Me.mskcdAfastamento.TabIndex = 6
    '
    'cmdCancela
    '
    Me.cmdCancela.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCancela.HelpContextID = 138000
    Me.cmdCancela.Location = New System.Drawing.Point(536, 252)
    Me.cmdCancela.Name = "cmdCancela"
    Me.cmdCancela.Size = New System.Drawing.Size(61, 22)
    Me.cmdCancela.TabIndex = 15
    Me.cmdCancela.Text = "&Cancelar"
    Me.cmdCancela.UseVisualStyleBackColor = False
    '
    'msksqContratoEntidade
    '
    Me.msksqContratoEntidade.ConsiderNullAsZero = False
    Me.msksqContratoEntidade.DataType = SUControls.SUMaskDataType.Numeric
    Me.msksqContratoEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.msksqContratoEntidade.HelpContextID = 138000
    Me.msksqContratoEntidade.KeyPreview = True
    Me.msksqContratoEntidade.Location = New System.Drawing.Point(580, 71)
    Me.msksqContratoEntidade.Mask = "##"
    Me.msksqContratoEntidade.Name = "msksqContratoEntidade"
    Me.msksqContratoEntidade.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
    Me.msksqContratoEntidade.Size = New System.Drawing.Size(21, 20)
    Me.msksqContratoEntidade.TabIndex = 8
    '
    'txtMatriculaEntidade
    '
    Me.txtMatriculaEntidade.ConsiderNullAsZero = False
    Me.txtMatriculaEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtMatriculaEntidade.HelpContextID = 138000
    Me.txtMatriculaEntidade.KeyPreview = True
    Me.txtMatriculaEntidade.Location = New System.Drawing.Point(455, 71)
    Me.txtMatriculaEntidade.MaxLength = 7
    Me.txtMatriculaEntidade.Name = "txtMatriculaEntidade"
    Me.txtMatriculaEntidade.Size = New System.Drawing.Size(61, 20)
    Me.txtMatriculaEntidade.TabIndex = 7
    '
    'txtObservacao
    '
    Me.txtObservacao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtObservacao.ConsiderNullAsZero = False
    Me.txtObservacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtObservacao.HelpContextID = 138000
    Me.txtObservacao.KeyPreview = True
    Me.txtObservacao.Location = New System.Drawing.Point(8, 217)
    Me.txtObservacao.MaxLength = 32767
    Me.txtObservacao.MultiLine = True
    Me.txtObservacao.Name = "txtObservacao"
    Me.txtObservacao.Size = New System.Drawing.Size(506, 63)
    Me.txtObservacao.TabIndex = 13
    '
    'cboPagamento
    '
    Me.cboPagamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboPagamento.HelpContextID = 138000
    Me.cboPagamento.Location = New System.Drawing.Point(456, 40)
    Me.cboPagamento.Name = "cboPagamento"
    Me.cboPagamento.Size = New System.Drawing.Size(145, 21)
    Me.cboPagamento.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
    Me.cboPagamento.TabIndex = 5
    '
    'cboCedido
    '
    Me.cboCedido.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboCedido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboCedido.HelpContextID = 138000
    Me.cboCedido.Location = New System.Drawing.Point(114, 41)
    Me.cboCedido.Name = "cboCedido"
    Me.cboCedido.Size = New System.Drawing.Size(144, 21)
    Me.cboCedido.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
    Me.cboCedido.TabIndex = 4
    '
    'cmdOK
    '
    Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
    Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdOK.HelpContextID = 138000
    Me.cmdOK.Location = New System.Drawing.Point(536, 224)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.Size = New System.Drawing.Size(61, 22)
    Me.cmdOK.TabIndex = 14
    Me.cmdOK.Text = "O&K"
    Me.cmdOK.UseVisualStyleBackColor = False
    '
    'txtMatriculaESocialRecebidoEntidade
    '
    Me.txtMatriculaESocialRecebidoEntidade.ConsiderNullAsZero = False
    Me.txtMatriculaESocialRecebidoEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtMatriculaESocialRecebidoEntidade.HelpContextID = 138000
    Me.txtMatriculaESocialRecebidoEntidade.KeyPreview = True
    Me.txtMatriculaESocialRecebidoEntidade.Location = New System.Drawing.Point(180, 156)
    Me.txtMatriculaESocialRecebidoEntidade.MaxLength = 30
    Me.txtMatriculaESocialRecebidoEntidade.Name = "txtMatriculaESocialRecebidoEntidade"
    Me.txtMatriculaESocialRecebidoEntidade.Size = New System.Drawing.Size(129, 20)
    Me.txtMatriculaESocialRecebidoEntidade.TabIndex = 11
    '
    'mskDtAdmissaoRecebido
    '
    Me.mskDtAdmissaoRecebido.Caption = "Data Admissão eSocial Recebido:"
    Me.mskDtAdmissaoRecebido.ConsiderNullAsZero = False
    Me.mskDtAdmissaoRecebido.DataType = SUControls.SUMaskDataType.Numeric_Date
    Me.mskDtAdmissaoRecebido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDtAdmissaoRecebido.HelpButton = True
    Me.mskDtAdmissaoRecebido.KeyPreview = True
    Me.mskDtAdmissaoRecebido.Location = New System.Drawing.Point(8, 132)
    Me.mskDtAdmissaoRecebido.Mask = "DD/MM/YYYY"
    Me.mskDtAdmissaoRecebido.Name = "mskDtAdmissaoRecebido"
    Me.mskDtAdmissaoRecebido.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
    Me.mskDtAdmissaoRecebido.Size = New System.Drawing.Size(271, 20)
    Me.mskDtAdmissaoRecebido.TabIndex = 10
    Me.mskDtAdmissaoRecebido.Version = SUControls.SUMaskButton.Traditional
    '
    'mskCdCategoriaRecebido
    '
    Me.mskCdCategoriaRecebido.Alignment = SUControls.SUMaskAlignment.Left_Justify
    Me.mskCdCategoriaRecebido.Caption = "Categoria eSocial Recebido:"
    Me.mskCdCategoriaRecebido.ConsiderNullAsZero = False
    Me.mskCdCategoriaRecebido.DataType = SUControls.SUMaskDataType.Numeric
    Me.mskCdCategoriaRecebido.DescriptionLength = 20
    Me.mskCdCategoriaRecebido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdCategoriaRecebido.HelpButton = True
    Me.mskCdCategoriaRecebido.KeyPreview = True
    Me.mskCdCategoriaRecebido.Location = New System.Drawing.Point(8, 180)
    Me.mskCdCategoriaRecebido.Mask = "###"
    Me.mskCdCategoriaRecebido.Name = "mskCdCategoriaRecebido"
    Me.mskCdCategoriaRecebido.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
    Me.mskCdCategoriaRecebido.Size = New System.Drawing.Size(421, 20)
    Me.mskCdCategoriaRecebido.TabIndex = 12
    '
    'Label1_000
    '
    Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
    Me.Label1_000.BackStyle = VB6BackStyleConstants.vbTransparent
    Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label1_000.Location = New System.Drawing.Point(13, 160)
    Me.Label1_000.Name = "Label1_000"
    Me.Label1_000.Size = New System.Drawing.Size(166, 13)
    Me.Label1_000.TabIndex = 35
    Me.Label1_000.Text = "Matrícula eSocial Recebido:"
    Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblAfastamento
    '
    Me.lblAfastamento.BackColor = System.Drawing.SystemColors.Control
    Me.lblAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblAfastamento.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblAfastamento.Location = New System.Drawing.Point(157, 75)
    Me.lblAfastamento.Name = "lblAfastamento"
    Me.lblAfastamento.Size = New System.Drawing.Size(229, 15)
    Me.lblAfastamento.TabIndex = 30
    '
    'Label1_004
    '
    Me.Label1_004.BackColor = System.Drawing.SystemColors.Control
    Me.Label1_004.BackStyle = VB6BackStyleConstants.vbTransparent
    Me.Label1_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1_004.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label1_004.Location = New System.Drawing.Point(5, 78)
    Me.Label1_004.Name = "Label1_004"
    Me.Label1_004.Size = New System.Drawing.Size(101, 15)
    Me.Label1_004.TabIndex = 29
    Me.Label1_004.Text = "Afastamento:"
    Me.Label1_004.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'Label1_003
    '
    Me.Label1_003.BackColor = System.Drawing.SystemColors.Control
    Me.Label1_003.BackStyle = VB6BackStyleConstants.vbTransparent
    Me.Label1_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1_003.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label1_003.Location = New System.Drawing.Point(524, 75)
    Me.Label1_003.Name = "Label1_003"
    Me.Label1_003.Size = New System.Drawing.Size(53, 13)
    Me.Label1_003.TabIndex = 28
    Me.Label1_003.Text = "Contrato:"
    Me.Label1_003.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'Label1_001
    '
    Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
    Me.Label1_001.BackStyle = VB6BackStyleConstants.vbTransparent
    Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label1_001.Location = New System.Drawing.Point(396, 75)
    Me.Label1_001.Name = "Label1_001"
    Me.Label1_001.Size = New System.Drawing.Size(59, 13)
    Me.Label1_001.TabIndex = 27
    Me.Label1_001.Text = "Matrícula:"
    Me.Label1_001.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'Label3
    '
    Me.Label3.BackColor = System.Drawing.SystemColors.Control
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label3.Location = New System.Drawing.Point(333, 43)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(122, 16)
    Me.Label3.TabIndex = 26
    Me.Label3.Text = "Forma de Pagamento:"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'Label2
    '
    Me.Label2.BackColor = System.Drawing.SystemColors.Control
    Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label2.Location = New System.Drawing.Point(3, 43)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(107, 17)
    Me.Label2.TabIndex = 25
    Me.Label2.Text = "Tipo Movimentação:"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblObservacao
    '
    Me.lblObservacao.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.lblObservacao.BackColor = System.Drawing.SystemColors.Control
    Me.lblObservacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblObservacao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblObservacao.Location = New System.Drawing.Point(8, 203)
    Me.lblObservacao.Name = "lblObservacao"
    Me.lblObservacao.Size = New System.Drawing.Size(78, 18)
    Me.lblObservacao.TabIndex = 24
    Me.lblObservacao.Text = "Observações:"
    '
    'lblEntidade
    '
    Me.lblEntidade.BackColor = System.Drawing.SystemColors.Control
    Me.lblEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblEntidade.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblEntidade.Location = New System.Drawing.Point(113, 18)
    Me.lblEntidade.Name = "lblEntidade"
    Me.lblEntidade.Size = New System.Drawing.Size(488, 18)
    Me.lblEntidade.TabIndex = 23
    '
    'mskSqContrato
    '
    Me.mskSqContrato.Caption = "Contrato:"
    Me.mskSqContrato.ConsiderNullAsZero = False
    Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numeric
    Me.mskSqContrato.Enabled = False
    Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskSqContrato.HelpContextID = 138000
    Me.mskSqContrato.KeyPreview = True
    Me.mskSqContrato.Location = New System.Drawing.Point(242, 66)
    Me.mskSqContrato.Mask = "##"
    Me.mskSqContrato.Name = "mskSqContrato"
    Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
    Me.mskSqContrato.Size = New System.Drawing.Size(78, 20)
    Me.mskSqContrato.TabIndex = 2
    '
    'CmdBotaoConsultaEspecifica
    '
    Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CmdBotaoConsultaEspecifica.HelpContextID = 138000
    Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(326, 66)
    Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
    Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
    Me.CmdBotaoConsultaEspecifica.Style = VBRUN.ButtonConstants.vbButtonGraphical
    Me.CmdBotaoConsultaEspecifica.TabIndex = 20
    Me.CmdBotaoConsultaEspecifica.TabStop = False
    Me.CmdBotaoConsultaEspecifica.Text = "?"
    Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
    '
    'txtCdMatricula
    '
    Me.txtCdMatricula.Caption = "Matrícula:"
    Me.txtCdMatricula.ConsiderNullAsZero = False
    Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtCdMatricula.HelpButton = True
    Me.txtCdMatricula.HelpContextID = 138000
    Me.txtCdMatricula.KeyPreview = True
    Me.txtCdMatricula.Location = New System.Drawing.Point(67, 66)
    Me.txtCdMatricula.MaxLength = 8
    Me.txtCdMatricula.Name = "txtCdMatricula"
    Me.txtCdMatricula.Size = New System.Drawing.Size(137, 20)
    Me.txtCdMatricula.TabIndex = 1
    '
    'trgHistoricoCedencia
    '
    Me.trgHistoricoCedencia.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.trgHistoricoCedencia.AutoRedraw = True
    Me.trgHistoricoCedencia.Editable = True
    Me.trgHistoricoCedencia.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
    Me.trgHistoricoCedencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.trgHistoricoCedencia.HelpContextID = 138000
    Me.trgHistoricoCedencia.KeyPreview = True
    SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Date
    SuGridColumn1.Editable = True
    SuGridColumn1.Header = "Data de Início"
    SuGridColumn1.LeaveIfEmpty = True
    SuGridColumn1.LeaveIfZero = True
    SuGridColumn1.Length = 10
    SuGridColumn1.Mask = "DD/MM/YYYY"
    SuGridColumn1.Required = True
    SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Horizontal
    SuGridColumn1.VListStyle = CType(0, Short)
    SuGridColumn1.Width = 14
    SuGridColumn1.ZeroIsValid = False
    SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Date
    SuGridColumn2.Editable = True
    SuGridColumn2.Header = "Data Fim"
    SuGridColumn2.Length = 10
    SuGridColumn2.Mask = "DD/MM/YYYY"
    SuGridColumn2.Required = True
    SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Horizontal
    SuGridColumn2.VListStyle = CType(0, Short)
    SuGridColumn2.Width = 12
    SuGridColumn2.ZeroIsValid = False
    SuGridColumn3.DataType = SUControls.SUGridColumnDataType.Numeric
    SuGridColumn3.Header = "Local"
    SuGridColumn3.Length = 0
    SuGridColumn3.Mask = "###"
    SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Horizontal
    SuGridColumn3.VListStyle = CType(0, Short)
    SuGridColumn3.Width = 8
    SuGridColumn3.ZeroIsValid = False
    SuGridColumn4.DataType = SUControls.SUGridColumnDataType.Numeric
    SuGridColumn4.Editable = True
    SuGridColumn4.Header = "Ent."
    SuGridColumn4.Length = 0
    SuGridColumn4.Mask = "#####"
    SuGridColumn4.Required = True
    SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Horizontal
    SuGridColumn4.VListStyle = CType(0, Short)
    SuGridColumn4.Width = 10
    SuGridColumn4.ZeroIsValid = False
    SuGridColumn5.Alignment = SUControls.SUGridAlignment.Left_Justify
    SuGridColumn5.Header = "Descrição"
    SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left_Justify
    SuGridColumn5.Length = 30
    SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.Horizontal
    SuGridColumn5.VListStyle = CType(0, Short)
    SuGridColumn5.Width = 32
    SuGridColumn5.ZeroIsValid = False
    SuGridColumn6.Header = "Tipo Movto"
    SuGridColumn6.Length = 9
    SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.Horizontal
    SuGridColumn6.VListStyle = CType(0, Short)
    SuGridColumn6.Width = 16
    SuGridColumn6.ZeroIsValid = False
    SuGridColumn7.Alignment = SUControls.SUGridAlignment.Left_Justify
    SuGridColumn7.Header = "Inf."
    SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Left_Justify
    SuGridColumn7.Length = 1
    SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.Horizontal
    SuGridVListItem1.Data = " "
    SuGridVListItem1.Picture = CType(resources.GetObject("SuGridVListItem1.Picture"), System.Drawing.Image)
    SuGridVListItem1.Text = ""
    SuGridColumn7.VList.Add(SuGridVListItem1)
    SuGridColumn7.VListDefault = 1
    SuGridColumn7.VListStyle = CType(16, Short)
    SuGridColumn7.VListTranslate = True
    SuGridColumn7.Width = 4
    SuGridColumn7.ZeroIsValid = False
    SuGridLayout2.Columns.Add(SuGridColumn1)
    SuGridLayout2.Columns.Add(SuGridColumn2)
    SuGridLayout2.Columns.Add(SuGridColumn3)
    SuGridLayout2.Columns.Add(SuGridColumn4)
    SuGridLayout2.Columns.Add(SuGridColumn5)
    SuGridLayout2.Columns.Add(SuGridColumn6)
    SuGridLayout2.Columns.Add(SuGridColumn7)
    Me.trgHistoricoCedencia.Layouts.Add(SuGridLayout2)
    Me.trgHistoricoCedencia.LineInsertType = SUControls.SUGridLineInsertType.Always
    Me.trgHistoricoCedencia.Location = New System.Drawing.Point(29, 96)
    Me.trgHistoricoCedencia.Name = "trgHistoricoCedencia"
    Me.trgHistoricoCedencia.RemoveEmptyRowOnExit = True
    Me.trgHistoricoCedencia.Size = New System.Drawing.Size(604, 250)
    Me.trgHistoricoCedencia.TabIndex = 3
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SuButtonBarButton1.AccessKey = "G"
    SuButtonBarButton1.Default = True
    SuButtonBarButton1.Enabled = False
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
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.HelpContextID = 138000
    Me.sbbButtonBar.KeyPreview = True
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(654, 39)
    Me.sbbButtonBar.TabIndex = 31
    '
    'txtNmFuncionario
    '
    Me.txtNmFuncionario.Caption = "Pessoa:"
    Me.txtNmFuncionario.ConsiderNullAsZero = False
    Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtNmFuncionario.HelpButton = True
    Me.txtNmFuncionario.HelpContextID = 138000
    Me.txtNmFuncionario.KeyPreview = True
    Me.txtNmFuncionario.Location = New System.Drawing.Point(76, 40)
    Me.txtNmFuncionario.MaxLength = 50
    Me.txtNmFuncionario.Name = "txtNmFuncionario"
    Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
    Me.txtNmFuncionario.TabIndex = 0
    '
    'frmMovimentoCedencia
    '
    Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(654, 387)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.fraEntidade)
    Me.Controls.Add(Me.mskSqContrato)
    Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
    Me.Controls.Add(Me.txtCdMatricula)
    Me.Controls.Add(Me.trgHistoricoCedencia)
    Me.Controls.Add(Me.txtNmFuncionario)
    Me.HelpContextID = 138000
    Me.HelpFile = frmBase.HelpFiles.Modulo_Movimento
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(235, 232)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmMovimentoCedencia"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Tag = "menuContratosC"
    Me.Text = "Movimento Cessão Pessoal-Tomador"
    Me.fraEntidade.ResumeLayout(False)
    CType(Me.mskcdAfastamento, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.msksqContratoEntidade, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtMatriculaEntidade, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtObservacao, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtMatriculaESocialRecebidoEntidade, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDtAdmissaoRecebido, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskCdCategoriaRecebido, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.trgHistoricoCedencia, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
    Public WithEvents fraEntidade As SUControls.SUFrame
    Public WithEvents cmdAtoLegal As SUControls.SUFocusButton
    Public WithEvents mskcdAfastamento As SUControls.SUMask
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents msksqContratoEntidade As SUControls.SUMask
    Public WithEvents txtMatriculaEntidade As SUControls.SUMask
    Public WithEvents txtObservacao As SUControls.SUMask
    Public WithEvents cboPagamento As SUControls.SUComboBox
    Public WithEvents cboCedido As SUControls.SUComboBox
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents txtMatriculaESocialRecebidoEntidade As SUControls.SUMask
    Public WithEvents mskDtAdmissaoRecebido As SUControls.SUMask
    Public WithEvents mskCdCategoriaRecebido As SUControls.SUMask
    Public WithEvents Label1_000 As SUControls.SULabel
    Public WithEvents lblAfastamento As SUControls.SULabel
    Public WithEvents Label1_004 As SUControls.SULabel
    Public WithEvents Label1_003 As SUControls.SULabel
    Public WithEvents Label1_001 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lblObservacao As SUControls.SULabel
    Public WithEvents lblEntidade As SUControls.SULabel
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents trgHistoricoCedencia As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtNmFuncionario As SUControls.SUMask
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmpresaTransporte
    Inherits Torravo.GP.frmBase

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmpresaTransporte))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picCadastroEmpresa = New SUControls.SUPictureBox()
        Me.chkUsoCartao = New SUControls.SUCheckBox()
        Me.mskCdEmpresaTransp = New SUControls.SUMask()
        Me.cmdUltimaEmpTransp = New SUControls.SUFocusButton()
        Me.cmdPrimeiraEmpTransp = New SUControls.SUFocusButton()
        Me.cmdEmpTranspAnterior = New SUControls.SUFocusButton()
        Me.cmdProximaEmpTransp = New SUControls.SUFocusButton()
        Me.txtCdLotacao = New SUControls.SUMask()
        Me.txtDsEmpresaTransp = New SUControls.SUMask()
        Me.cboTpInscricao = New SUControls.SUComboBox()
        Me.mskNrInscricao = New SUControls.SUMask()
        Me.Label10i2 = New SUControls.SULabel()
        Me.Label10i0 = New SUControls.SULabel()
        Me.lbldsVerbaDesc = New SUControls.SULabel()
        Me.lbldsVerba = New SUControls.SULabel()
        Me.lblLotacaoi3 = New SUControls.SULabel()
        Me.lblLotacaoi0 = New SUControls.SULabel()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picEnderecoEmpresa = New SUControls.SUPictureBox()
        Me.mskNrEndereco = New SUControls.SUMask()
        Me.MskCdBairro = New SUControls.SUMask()
        Me.txtCdMunicipio = New SUControls.SUMask()
        Me.mskCdLogradouro = New SUControls.SUMask()
        Me.MskNrFax = New SUControls.SUMask()
        Me.MskNrDDDFax = New SUControls.SUMask()
        Me.mskCdCep = New SUControls.SUMask()
        Me.txtDsEndereco = New SUControls.SUMask()
        Me.txtdsComplemento = New SUControls.SUMask()
        Me.mskNrDDD = New SUControls.SUMask()
        Me.msknrTelefone = New SUControls.SUMask()
        Me.Label10i1 = New SUControls.SULabel()
        Me.lblNmPais = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label3 = New SUControls.SULabel()
        Me.lblcdOrgaoReduzido = New SUControls.SULabel()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picCadastroEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picCadastroEmpresa.SuspendLayout()
        CType(Me.mskCdEmpresaTransp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsEmpresaTransp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrInscricao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picEnderecoEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picEnderecoEmpresa.SuspendLayout()
        CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskNrFax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskNrDDDFax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsComplemento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrDDD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrTelefone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.HelpContextID = 11200
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(3, 43)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(597, 264)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 30
        Me.picTabs.TabMaxWidth = 0.0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picCadastroEmpresa)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(589, 236)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Cadastro"
        '
        'picCadastroEmpresa
        '
        Me.picCadastroEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.picCadastroEmpresa.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picCadastroEmpresa.Controls.Add(Me.chkUsoCartao)
        Me.picCadastroEmpresa.Controls.Add(Me.mskCdEmpresaTransp)
        Me.picCadastroEmpresa.Controls.Add(Me.cmdUltimaEmpTransp)
        Me.picCadastroEmpresa.Controls.Add(Me.cmdPrimeiraEmpTransp)
        Me.picCadastroEmpresa.Controls.Add(Me.cmdEmpTranspAnterior)
        Me.picCadastroEmpresa.Controls.Add(Me.cmdProximaEmpTransp)
        Me.picCadastroEmpresa.Controls.Add(Me.txtCdLotacao)
        Me.picCadastroEmpresa.Controls.Add(Me.txtDsEmpresaTransp)
        Me.picCadastroEmpresa.Controls.Add(Me.cboTpInscricao)
        Me.picCadastroEmpresa.Controls.Add(Me.mskNrInscricao)
        Me.picCadastroEmpresa.Controls.Add(Me.Label10i2)
        Me.picCadastroEmpresa.Controls.Add(Me.Label10i0)
        Me.picCadastroEmpresa.Controls.Add(Me.lbldsVerbaDesc)
        Me.picCadastroEmpresa.Controls.Add(Me.lbldsVerba)
        Me.picCadastroEmpresa.Controls.Add(Me.lblLotacaoi3)
        Me.picCadastroEmpresa.Controls.Add(Me.lblLotacaoi0)
        Me.picCadastroEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picCadastroEmpresa.ForeColor = System.Drawing.SystemColors.Control
        Me.picCadastroEmpresa.HelpContextID = 11200
        Me.picCadastroEmpresa.Location = New System.Drawing.Point(4, 4)
        Me.picCadastroEmpresa.Name = "picCadastroEmpresa"
        Me.picCadastroEmpresa.ScaleHeight = 3315.005!
        Me.picCadastroEmpresa.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picCadastroEmpresa.ScaleWidth = 8640.211!
        Me.picCadastroEmpresa.Size = New System.Drawing.Size(580, 227)
        Me.picCadastroEmpresa.TabIndex = 0
        Me.picCadastroEmpresa.TabStop = False
        '
        'chkUsoCartao
        '
        Me.chkUsoCartao.BackColor = System.Drawing.SystemColors.Control
        Me.chkUsoCartao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUsoCartao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUsoCartao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUsoCartao.Location = New System.Drawing.Point(71, 133)
        Me.chkUsoCartao.Name = "chkUsoCartao"
        Me.chkUsoCartao.Size = New System.Drawing.Size(91, 18)
        Me.chkUsoCartao.TabIndex = 5
        Me.chkUsoCartao.Text = "&Utiliza Cartão:"
        Me.chkUsoCartao.UseVisualStyleBackColor = False
        '
        'mskCdEmpresaTransp
        '
        Me.mskCdEmpresaTransp.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdEmpresaTransp.Caption = "Empresa:"
        Me.mskCdEmpresaTransp.ConsiderNullAsZero = False
        Me.mskCdEmpresaTransp.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdEmpresaTransp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEmpresaTransp.HelpButton = True
        Me.mskCdEmpresaTransp.KeyPreview = True
        Me.mskCdEmpresaTransp.Location = New System.Drawing.Point(95, 44)
        Me.mskCdEmpresaTransp.Mask = "##0"
        Me.mskCdEmpresaTransp.Name = "mskCdEmpresaTransp"
        Me.mskCdEmpresaTransp.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.mskCdEmpresaTransp.Size = New System.Drawing.Size(103, 20)
        Me.mskCdEmpresaTransp.TabIndex = 1
        '
        'cmdUltimaEmpTransp
        '
        Me.cmdUltimaEmpTransp.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimaEmpTransp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimaEmpTransp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimaEmpTransp.Image = CType(resources.GetObject("cmdUltimaEmpTransp.Image"), System.Drawing.Image)
        Me.cmdUltimaEmpTransp.Location = New System.Drawing.Point(245, 44)
        Me.cmdUltimaEmpTransp.Name = "cmdUltimaEmpTransp"
        Me.cmdUltimaEmpTransp.Picture = CType(resources.GetObject("cmdUltimaEmpTransp.Picture"), System.Drawing.Image)
        Me.cmdUltimaEmpTransp.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimaEmpTransp.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimaEmpTransp.TabIndex = 21
        Me.cmdUltimaEmpTransp.TabStop = False
        Me.cmdUltimaEmpTransp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimaEmpTransp.UseVisualStyleBackColor = False
        Me.cmdUltimaEmpTransp.Visible = False
        '
        'cmdPrimeiraEmpTransp
        '
        Me.cmdPrimeiraEmpTransp.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiraEmpTransp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiraEmpTransp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiraEmpTransp.Image = CType(resources.GetObject("cmdPrimeiraEmpTransp.Image"), System.Drawing.Image)
        Me.cmdPrimeiraEmpTransp.Location = New System.Drawing.Point(198, 44)
        Me.cmdPrimeiraEmpTransp.Name = "cmdPrimeiraEmpTransp"
        Me.cmdPrimeiraEmpTransp.Picture = CType(resources.GetObject("cmdPrimeiraEmpTransp.Picture"), System.Drawing.Image)
        Me.cmdPrimeiraEmpTransp.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiraEmpTransp.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiraEmpTransp.TabIndex = 22
        Me.cmdPrimeiraEmpTransp.TabStop = False
        Me.cmdPrimeiraEmpTransp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiraEmpTransp.UseVisualStyleBackColor = False
        Me.cmdPrimeiraEmpTransp.Visible = False
        '
        'cmdEmpTranspAnterior
        '
        Me.cmdEmpTranspAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdEmpTranspAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdEmpTranspAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEmpTranspAnterior.Image = CType(resources.GetObject("cmdEmpTranspAnterior.Image"), System.Drawing.Image)
        Me.cmdEmpTranspAnterior.Location = New System.Drawing.Point(214, 44)
        Me.cmdEmpTranspAnterior.Name = "cmdEmpTranspAnterior"
        Me.cmdEmpTranspAnterior.Picture = CType(resources.GetObject("cmdEmpTranspAnterior.Picture"), System.Drawing.Image)
        Me.cmdEmpTranspAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdEmpTranspAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdEmpTranspAnterior.TabIndex = 23
        Me.cmdEmpTranspAnterior.TabStop = False
        Me.cmdEmpTranspAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdEmpTranspAnterior.UseVisualStyleBackColor = False
        Me.cmdEmpTranspAnterior.Visible = False
        '
        'cmdProximaEmpTransp
        '
        Me.cmdProximaEmpTransp.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximaEmpTransp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximaEmpTransp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximaEmpTransp.Image = CType(resources.GetObject("cmdProximaEmpTransp.Image"), System.Drawing.Image)
        Me.cmdProximaEmpTransp.Location = New System.Drawing.Point(230, 44)
        Me.cmdProximaEmpTransp.Name = "cmdProximaEmpTransp"
        Me.cmdProximaEmpTransp.Picture = CType(resources.GetObject("cmdProximaEmpTransp.Picture"), System.Drawing.Image)
        Me.cmdProximaEmpTransp.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximaEmpTransp.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximaEmpTransp.TabIndex = 27
        Me.cmdProximaEmpTransp.TabStop = False
        Me.cmdProximaEmpTransp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximaEmpTransp.UseVisualStyleBackColor = False
        Me.cmdProximaEmpTransp.Visible = False
        '
        'txtCdLotacao
        '
        Me.txtCdLotacao.Caption = "Lotação:"
        Me.txtCdLotacao.ConsiderNullAsZero = False
        Me.txtCdLotacao.DescriptionLength = 25
        Me.txtCdLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdLotacao.HelpButton = True
        Me.txtCdLotacao.KeyPreview = True
        Me.txtCdLotacao.Location = New System.Drawing.Point(95, 22)
        Me.txtCdLotacao.MaxLength = 47
        Me.txtCdLotacao.Name = "txtCdLotacao"
        Me.txtCdLotacao.Size = New System.Drawing.Size(452, 20)
        Me.txtCdLotacao.TabIndex = 0
        '
        'txtDsEmpresaTransp
        '
        Me.txtDsEmpresaTransp.Caption = "Nome:"
        Me.txtDsEmpresaTransp.ConsiderNullAsZero = False
        Me.txtDsEmpresaTransp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsEmpresaTransp.KeyPreview = True
        Me.txtDsEmpresaTransp.Location = New System.Drawing.Point(107, 66)
        Me.txtDsEmpresaTransp.MaxLength = 30
        Me.txtDsEmpresaTransp.Name = "txtDsEmpresaTransp"
        Me.txtDsEmpresaTransp.Size = New System.Drawing.Size(297, 20)
        Me.txtDsEmpresaTransp.TabIndex = 2
        '
        'cboTpInscricao
        '
        Me.cboTpInscricao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpInscricao.Location = New System.Drawing.Point(147, 88)
        Me.cboTpInscricao.Name = "cboTpInscricao"
        Me.cboTpInscricao.Size = New System.Drawing.Size(132, 21)
        Me.cboTpInscricao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpInscricao.TabIndex = 3
        '
        'mskNrInscricao
        '
        Me.mskNrInscricao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrInscricao.Caption = "Inscrição:"
        Me.mskNrInscricao.ConsiderNullAsZero = False
        Me.mskNrInscricao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrInscricao.KeyPreview = True
        Me.mskNrInscricao.Location = New System.Drawing.Point(91, 111)
        Me.mskNrInscricao.Mask = "0"
        Me.mskNrInscricao.Name = "mskNrInscricao"
        Me.mskNrInscricao.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.mskNrInscricao.Size = New System.Drawing.Size(197, 20)
        Me.mskNrInscricao.TabIndex = 4
        '
        'Label10i2
        '
        Me.Label10i2.BackColor = System.Drawing.SystemColors.Control
        Me.Label10i2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10i2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10i2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10i2.Location = New System.Drawing.Point(-2, 181)
        Me.Label10i2.Name = "Label10i2"
        Me.Label10i2.Size = New System.Drawing.Size(148, 17)
        Me.Label10i2.TabIndex = 37
        Me.Label10i2.Text = "Verba Desconto Funcionário:"
        Me.Label10i2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10i0
        '
        Me.Label10i0.BackColor = System.Drawing.SystemColors.Control
        Me.Label10i0.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10i0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10i0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10i0.Location = New System.Drawing.Point(84, 154)
        Me.Label10i0.Name = "Label10i0"
        Me.Label10i0.Size = New System.Drawing.Size(62, 17)
        Me.Label10i0.TabIndex = 36
        Me.Label10i0.Text = "Verba:"
        Me.Label10i0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsVerbaDesc
        '
        Me.lbldsVerbaDesc.BackColor = System.Drawing.SystemColors.HighlightText
        Me.lbldsVerbaDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsVerbaDesc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsVerbaDesc.Location = New System.Drawing.Point(146, 180)
        Me.lbldsVerbaDesc.Name = "lbldsVerbaDesc"
        Me.lbldsVerbaDesc.Size = New System.Drawing.Size(400, 20)
        Me.lbldsVerbaDesc.TabIndex = 35
        '
        'lbldsVerba
        '
        Me.lbldsVerba.BackColor = System.Drawing.SystemColors.HighlightText
        Me.lbldsVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsVerba.Location = New System.Drawing.Point(146, 152)
        Me.lbldsVerba.Name = "lbldsVerba"
        Me.lbldsVerba.Size = New System.Drawing.Size(401, 21)
        Me.lbldsVerba.TabIndex = 34
        '
        'lblLotacaoi3
        '
        Me.lblLotacaoi3.AutoSize = True
        Me.lblLotacaoi3.BackColor = System.Drawing.SystemColors.Control
        Me.lblLotacaoi3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblLotacaoi3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLotacaoi3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLotacaoi3.Location = New System.Drawing.Point(54, 89)
        Me.lblLotacaoi3.Name = "lblLotacaoi3"
        Me.lblLotacaoi3.Size = New System.Drawing.Size(92, 13)
        Me.lblLotacaoi3.TabIndex = 28
        Me.lblLotacaoi3.Text = "Tipo de Inscrição:"
        '
        'lblLotacaoi0
        '
        Me.lblLotacaoi0.AutoSize = True
        Me.lblLotacaoi0.BackColor = System.Drawing.SystemColors.Control
        Me.lblLotacaoi0.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblLotacaoi0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLotacaoi0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLotacaoi0.Location = New System.Drawing.Point(98, 24)
        Me.lblLotacaoi0.Name = "lblLotacaoi0"
        Me.lblLotacaoi0.Size = New System.Drawing.Size(55, 13)
        Me.lblLotacaoi0.TabIndex = 29
        Me.lblLotacaoi0.Text = "Lotação:  "
        Me.lblLotacaoi0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picEnderecoEmpresa)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(589, 236)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Endereço"
        '
        'picEnderecoEmpresa
        '
        Me.picEnderecoEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.picEnderecoEmpresa.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picEnderecoEmpresa.Controls.Add(Me.mskNrEndereco)
        Me.picEnderecoEmpresa.Controls.Add(Me.MskCdBairro)
        Me.picEnderecoEmpresa.Controls.Add(Me.txtCdMunicipio)
        Me.picEnderecoEmpresa.Controls.Add(Me.mskCdLogradouro)
        Me.picEnderecoEmpresa.Controls.Add(Me.MskNrFax)
        Me.picEnderecoEmpresa.Controls.Add(Me.MskNrDDDFax)
        Me.picEnderecoEmpresa.Controls.Add(Me.mskCdCep)
        Me.picEnderecoEmpresa.Controls.Add(Me.txtDsEndereco)
        Me.picEnderecoEmpresa.Controls.Add(Me.txtdsComplemento)
        Me.picEnderecoEmpresa.Controls.Add(Me.mskNrDDD)
        Me.picEnderecoEmpresa.Controls.Add(Me.msknrTelefone)
        Me.picEnderecoEmpresa.Controls.Add(Me.Label10i1)
        Me.picEnderecoEmpresa.Controls.Add(Me.lblNmPais)
        Me.picEnderecoEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEnderecoEmpresa.ForeColor = System.Drawing.SystemColors.Control
        Me.picEnderecoEmpresa.HelpContextID = 11200
        Me.picEnderecoEmpresa.Location = New System.Drawing.Point(4, 4)
        Me.picEnderecoEmpresa.Name = "picEnderecoEmpresa"
        Me.picEnderecoEmpresa.ScaleHeight = 3526.658!
        Me.picEnderecoEmpresa.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picEnderecoEmpresa.ScaleWidth = 8519.789!
        Me.picEnderecoEmpresa.Size = New System.Drawing.Size(572, 228)
        Me.picEnderecoEmpresa.TabIndex = 6
        Me.picEnderecoEmpresa.TabStop = False
        Me.picEnderecoEmpresa.Visible = False
        '
        'mskNrEndereco
        '
        Me.mskNrEndereco.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrEndereco.Caption = "Nº:"
        Me.mskNrEndereco.ConsiderNullAsZero = False
        Me.mskNrEndereco.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrEndereco.KeyPreview = True
        Me.mskNrEndereco.Location = New System.Drawing.Point(331, 110)
        Me.mskNrEndereco.Mask = "#########0"
        Me.mskNrEndereco.Name = "mskNrEndereco"
        Me.mskNrEndereco.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.mskNrEndereco.Size = New System.Drawing.Size(116, 20)
        Me.mskNrEndereco.TabIndex = 10
        '
        'MskCdBairro
        '
        Me.MskCdBairro.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskCdBairro.Caption = "Bairro:"
        Me.MskCdBairro.ConsiderNullAsZero = False
        Me.MskCdBairro.DataType = SUControls.SUMaskDataType.Numeric
        Me.MskCdBairro.DescriptionLength = 25
        Me.MskCdBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdBairro.HelpButton = True
        Me.MskCdBairro.KeyPreview = True
        Me.MskCdBairro.Location = New System.Drawing.Point(109, 132)
        Me.MskCdBairro.Mask = "####0"
        Me.MskCdBairro.Name = "MskCdBairro"
        Me.MskCdBairro.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.MskCdBairro.Size = New System.Drawing.Size(390, 20)
        Me.MskCdBairro.TabIndex = 11
        '
        'txtCdMunicipio
        '
        Me.txtCdMunicipio.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtCdMunicipio.Caption = "Municipio:"
        Me.txtCdMunicipio.ConsiderNullAsZero = False
        Me.txtCdMunicipio.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtCdMunicipio.DescriptionLength = 25
        Me.txtCdMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMunicipio.HelpButton = True
        Me.txtCdMunicipio.KeyPreview = True
        Me.txtCdMunicipio.Location = New System.Drawing.Point(93, 22)
        Me.txtCdMunicipio.Mask = "#####"
        Me.txtCdMunicipio.Name = "txtCdMunicipio"
        Me.txtCdMunicipio.Size = New System.Drawing.Size(406, 20)
        Me.txtCdMunicipio.TabIndex = 6
        '
        'mskCdLogradouro
        '
        Me.mskCdLogradouro.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdLogradouro.Caption = "Logradouro:"
        Me.mskCdLogradouro.ConsiderNullAsZero = False
        Me.mskCdLogradouro.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdLogradouro.HelpButton = True
        Me.mskCdLogradouro.KeyPreview = True
        Me.mskCdLogradouro.Location = New System.Drawing.Point(81, 66)
        Me.mskCdLogradouro.Mask = "##0"
        Me.mskCdLogradouro.Name = "mskCdLogradouro"
        Me.mskCdLogradouro.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.mskCdLogradouro.Size = New System.Drawing.Size(117, 20)
        Me.mskCdLogradouro.TabIndex = 7
        '
        'MskNrFax
        '
        Me.MskNrFax.ConsiderNullAsZero = False
        Me.MskNrFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskNrFax.KeyPreview = True
        Me.MskNrFax.Location = New System.Drawing.Point(190, 198)
        Me.MskNrFax.MaxLength = 9
        Me.MskNrFax.Name = "MskNrFax"
        Me.MskNrFax.Size = New System.Drawing.Size(75, 20)
        Me.MskNrFax.TabIndex = 16
        '
        'MskNrDDDFax
        '
        Me.MskNrDDDFax.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskNrDDDFax.Caption = "Número do Fax:"
        Me.MskNrDDDFax.ConsiderNullAsZero = False
        Me.MskNrDDDFax.DataType = SUControls.SUMaskDataType.Numeric
        Me.MskNrDDDFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskNrDDDFax.KeyPreview = True
        Me.MskNrDDDFax.Location = New System.Drawing.Point(65, 198)
        Me.MskNrDDDFax.Mask = "###0"
        Me.MskNrDDDFax.Name = "MskNrDDDFax"
        Me.MskNrDDDFax.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.MskNrDDDFax.Size = New System.Drawing.Size(125, 20)
        Me.MskNrDDDFax.TabIndex = 15
        '
        'mskCdCep
        '
        Me.mskCdCep.Caption = "CEP:"
        Me.mskCdCep.ConsiderNullAsZero = False
        Me.mskCdCep.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdCep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCep.KeyPreview = True
        Me.mskCdCep.Location = New System.Drawing.Point(117, 154)
        Me.mskCdCep.Mask = "00000-000"
        Me.mskCdCep.Name = "mskCdCep"
        Me.mskCdCep.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.mskCdCep.Size = New System.Drawing.Size(109, 20)
        Me.mskCdCep.TabIndex = 12
        '
        'txtDsEndereco
        '
        Me.txtDsEndereco.Caption = "Endereço:"
        Me.txtDsEndereco.ConsiderNullAsZero = False
        Me.txtDsEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsEndereco.KeyPreview = True
        Me.txtDsEndereco.Location = New System.Drawing.Point(89, 88)
        Me.txtDsEndereco.MaxLength = 30
        Me.txtDsEndereco.Name = "txtDsEndereco"
        Me.txtDsEndereco.Size = New System.Drawing.Size(358, 20)
        Me.txtDsEndereco.TabIndex = 8
        '
        'txtdsComplemento
        '
        Me.txtdsComplemento.Caption = "Complemento:"
        Me.txtdsComplemento.ConsiderNullAsZero = False
        Me.txtdsComplemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsComplemento.KeyPreview = True
        Me.txtdsComplemento.Location = New System.Drawing.Point(73, 110)
        Me.txtdsComplemento.MaxLength = 20
        Me.txtdsComplemento.Name = "txtdsComplemento"
        Me.txtdsComplemento.Size = New System.Drawing.Size(245, 20)
        Me.txtdsComplemento.TabIndex = 9
        '
        'mskNrDDD
        '
        Me.mskNrDDD.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrDDD.Caption = "Número do Telefone:"
        Me.mskNrDDD.ConsiderNullAsZero = False
        Me.mskNrDDD.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrDDD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrDDD.KeyPreview = True
        Me.mskNrDDD.Location = New System.Drawing.Point(41, 176)
        Me.mskNrDDD.Mask = "###0"
        Me.mskNrDDD.Name = "mskNrDDD"
        Me.mskNrDDD.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.mskNrDDD.Size = New System.Drawing.Size(149, 20)
        Me.mskNrDDD.TabIndex = 13
        '
        'msknrTelefone
        '
        Me.msknrTelefone.ConsiderNullAsZero = False
        Me.msknrTelefone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrTelefone.KeyPreview = True
        Me.msknrTelefone.Location = New System.Drawing.Point(190, 176)
        Me.msknrTelefone.MaxLength = 9
        Me.msknrTelefone.Name = "msknrTelefone"
        Me.msknrTelefone.Size = New System.Drawing.Size(75, 20)
        Me.msknrTelefone.TabIndex = 14
        '
        'Label10i1
        '
        Me.Label10i1.BackColor = System.Drawing.SystemColors.Control
        Me.Label10i1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10i1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10i1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10i1.Location = New System.Drawing.Point(45, 46)
        Me.Label10i1.Name = "Label10i1"
        Me.Label10i1.Size = New System.Drawing.Size(102, 17)
        Me.Label10i1.TabIndex = 17
        Me.Label10i1.Text = "País/UF:"
        Me.Label10i1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNmPais
        '
        Me.lblNmPais.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmPais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmPais.Location = New System.Drawing.Point(147, 46)
        Me.lblNmPais.Name = "lblNmPais"
        Me.lblNmPais.Size = New System.Drawing.Size(352, 16)
        Me.lblNmPais.TabIndex = 18
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(603, 39)
        Me.sbbButtonBar.TabIndex = 33
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 25
        '
        'lblcdOrgaoReduzido
        '
        Me.lblcdOrgaoReduzido.BackColor = System.Drawing.SystemColors.Control
        Me.lblcdOrgaoReduzido.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblcdOrgaoReduzido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdOrgaoReduzido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdOrgaoReduzido.Location = New System.Drawing.Point(653, 267)
        Me.lblcdOrgaoReduzido.Name = "lblcdOrgaoReduzido"
        Me.lblcdOrgaoReduzido.Size = New System.Drawing.Size(41, 17)
        Me.lblcdOrgaoReduzido.TabIndex = 24
        '
        'frmEmpresaTransporte
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(603, 310)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblcdOrgaoReduzido)
        Me.HelpContextID = 11200
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(230, 344)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEmpresaTransporte"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Empresa de Transporte"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picCadastroEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picCadastroEmpresa.ResumeLayout(False)
        Me.picCadastroEmpresa.PerformLayout()
        CType(Me.mskCdEmpresaTransp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsEmpresaTransp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrInscricao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picEnderecoEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picEnderecoEmpresa.ResumeLayout(False)
        CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskNrFax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskNrDDDFax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsComplemento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrDDD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrTelefone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picCadastroEmpresa As SUControls.SUPictureBox
    Public WithEvents chkUsoCartao As SUControls.SUCheckBox
    Public WithEvents mskCdEmpresaTransp As SUControls.SUMask
    Public WithEvents cmdUltimaEmpTransp As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiraEmpTransp As SUControls.SUFocusButton
    Public WithEvents cmdEmpTranspAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximaEmpTransp As SUControls.SUFocusButton
    Public WithEvents txtCdLotacao As SUControls.SUMask
    Public WithEvents txtDsEmpresaTransp As SUControls.SUMask
    Public WithEvents cboTpInscricao As SUControls.SUComboBox
    Public WithEvents mskNrInscricao As SUControls.SUMask
    Public WithEvents Label10i2 As SUControls.SULabel
    Public WithEvents Label10i0 As SUControls.SULabel
    Public WithEvents lbldsVerbaDesc As SUControls.SULabel
    Public WithEvents lbldsVerba As SUControls.SULabel
    Public WithEvents lblLotacaoi3 As SUControls.SULabel
    Public WithEvents lblLotacaoi0 As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picEnderecoEmpresa As SUControls.SUPictureBox
    Public WithEvents mskNrEndereco As SUControls.SUMask
    Public WithEvents MskCdBairro As SUControls.SUMask
    Public WithEvents txtCdMunicipio As SUControls.SUMask
    Public WithEvents mskCdLogradouro As SUControls.SUMask
    Public WithEvents MskNrFax As SUControls.SUMask
    Public WithEvents MskNrDDDFax As SUControls.SUMask
    Public WithEvents mskCdCep As SUControls.SUMask
    Public WithEvents txtDsEndereco As SUControls.SUMask
    Public WithEvents txtdsComplemento As SUControls.SUMask
    Public WithEvents mskNrDDD As SUControls.SUMask
    Public WithEvents msknrTelefone As SUControls.SUMask
    Public WithEvents Label10i1 As SUControls.SULabel
    Public WithEvents lblNmPais As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblcdOrgaoReduzido As SUControls.SULabel
End Class

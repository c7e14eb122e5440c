Partial Class frmAlteraDoctoPagto
    Inherits SUControls.SUForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SbbAvisoGravaItem1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SbbAvisoGravaItem2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cboTipoEmpenho = New SUControls.SUComboBox
        Me.cboTipoDocumento = New SUControls.SUComboBox
        Me.mskcdUG = New SUControls.SUMask
        Me.msknrDoctoPagto = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskcdBancoRecebedor = New SUControls.SUMask
        Me.txtAgenciaRecebedora = New SUControls.SUMask
        Me.txtContaRecebedora = New SUControls.SUMask
        Me.mskNrSequenciaSubempenho = New SUControls.SUMask
        Me.mskAnoEmpenho = New SUControls.SUMask
        Me.txtNrEmpenho = New SUControls.SUMask
        Me.lblTipoEmpenho = New SUControls.SULabel
        Me.lblTipo = New SUControls.SULabel
        Me.lblComplemento = New SUControls.SULabel
        Me.Label5 = New SUControls.SULabel
        Me.lblCredor = New SUControls.SULabel
        Me.Label4 = New SUControls.SULabel
        Me.lblConta = New SUControls.SULabel
        Me.lbldtMovimento = New SUControls.SULabel
        Me.Label8 = New SUControls.SULabel
        Me.lblDespesa = New SUControls.SULabel
        Me.lblvlMovimento = New SUControls.SULabel
        Me.lbldsHistoricoPadrao = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        Me.Label3 = New SUControls.SULabel
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrDoctoPagto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdBancoRecebedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAgenciaRecebedora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContaRecebedora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrSequenciaSubempenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAnoEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboTipoEmpenho
        '
        Me.cboTipoEmpenho.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoEmpenho.Location = New System.Drawing.Point(108, 68)
        Me.cboTipoEmpenho.Name = "cboTipoEmpenho"
        Me.cboTipoEmpenho.Size = New System.Drawing.Size(169, 21)
        Me.cboTipoEmpenho.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoEmpenho.TabIndex = 1
        '
        'cboTipoDocumento
        '
        Me.cboTipoDocumento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoDocumento.Location = New System.Drawing.Point(108, 228)
        Me.cboTipoDocumento.Name = "cboTipoDocumento"
        Me.cboTipoDocumento.Size = New System.Drawing.Size(165, 21)
        Me.cboTipoDocumento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoDocumento.TabIndex = 5
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.DoubleType
        Me.mskcdUG.DescriptionLength = 25
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(16, 43)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.BothHorizontalAndVertical
        Me.mskcdUG.Size = New System.Drawing.Size(425, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'msknrDoctoPagto
        '
        Me.msknrDoctoPagto.Caption = "Nº do Documento:"
        Me.msknrDoctoPagto.ConsiderNullAsZero = False
        Me.msknrDoctoPagto.DataType = SUControls.SUMaskDataType.DoubleType
        Me.msknrDoctoPagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrDoctoPagto.KeyPreview = True
        Me.msknrDoctoPagto.Location = New System.Drawing.Point(12, 256)
        Me.msknrDoctoPagto.Mask = "###############"
        Me.msknrDoctoPagto.Name = "msknrDoctoPagto"
        Me.msknrDoctoPagto.Scrollbars = SUControls.SUMaskScrollbars.BothHorizontalAndVertical
        Me.msknrDoctoPagto.Size = New System.Drawing.Size(213, 20)
        Me.msknrDoctoPagto.TabIndex = 6
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SbbAvisoGravaItem1.AccessKey = "G"
        SbbAvisoGravaItem1.Default = True
        SbbAvisoGravaItem1.Enabled = False
        SbbAvisoGravaItem1.Text = "Grava"
        SbbAvisoGravaItem2.AccessKey = "L"
        SbbAvisoGravaItem2.CausesValidation = False
        SbbAvisoGravaItem2.Default = True
        SbbAvisoGravaItem2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SbbAvisoGravaItem1)
        Me.sbbButtonBar.Buttons.Add(SbbAvisoGravaItem2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(569, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'mskcdBancoRecebedor
        '
        Me.mskcdBancoRecebedor.Caption = "Banco Favorecido:"
        Me.mskcdBancoRecebedor.ConsiderNullAsZero = False
        Me.mskcdBancoRecebedor.ConsiderNumberAsString = True
        Me.mskcdBancoRecebedor.DataType = SUControls.SUMaskDataType.DoubleType
        Me.mskcdBancoRecebedor.Enabled = False
        Me.mskcdBancoRecebedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdBancoRecebedor.HelpButton = True
        Me.mskcdBancoRecebedor.KeyPreview = True
        Me.mskcdBancoRecebedor.Location = New System.Drawing.Point(8, 282)
        Me.mskcdBancoRecebedor.Mask = "####"
        Me.mskcdBancoRecebedor.Name = "mskcdBancoRecebedor"
        Me.mskcdBancoRecebedor.Scrollbars = SUControls.SUMaskScrollbars.BothHorizontalAndVertical
        Me.mskcdBancoRecebedor.Size = New System.Drawing.Size(154, 20)
        Me.mskcdBancoRecebedor.TabIndex = 7
        Me.mskcdBancoRecebedor.Visible = False
        '
        'txtAgenciaRecebedora
        '
        Me.txtAgenciaRecebedora.Caption = "Agência Favorecido:"
        Me.txtAgenciaRecebedora.ConsiderNullAsZero = False
        Me.txtAgenciaRecebedora.ConsiderNumberAsString = True
        Me.txtAgenciaRecebedora.Enabled = False
        Me.txtAgenciaRecebedora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAgenciaRecebedora.KeyPreview = True
        Me.txtAgenciaRecebedora.Location = New System.Drawing.Point(188, 282)
        Me.txtAgenciaRecebedora.MaxLength = 6
        Me.txtAgenciaRecebedora.Name = "txtAgenciaRecebedora"
        Me.txtAgenciaRecebedora.Size = New System.Drawing.Size(157, 20)
        Me.txtAgenciaRecebedora.TabIndex = 8
        Me.txtAgenciaRecebedora.Visible = False
        '
        'txtContaRecebedora
        '
        Me.txtContaRecebedora.Caption = "Conta Favorecido:"
        Me.txtContaRecebedora.ConsiderNullAsZero = False
        Me.txtContaRecebedora.ConsiderNumberAsString = True
        Me.txtContaRecebedora.Enabled = False
        Me.txtContaRecebedora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContaRecebedora.KeyPreview = True
        Me.txtContaRecebedora.Location = New System.Drawing.Point(382, 282)
        Me.txtContaRecebedora.MaxLength = 10
        Me.txtContaRecebedora.Name = "txtContaRecebedora"
        Me.txtContaRecebedora.Size = New System.Drawing.Size(173, 20)
        Me.txtContaRecebedora.TabIndex = 9
        Me.txtContaRecebedora.Visible = False
        '
        'mskNrSequenciaSubempenho
        '
        Me.mskNrSequenciaSubempenho.Caption = "Subempenho:"
        Me.mskNrSequenciaSubempenho.ConsiderNullAsZero = False
        Me.mskNrSequenciaSubempenho.DataType = SUControls.SUMaskDataType.DoubleType
        Me.mskNrSequenciaSubempenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrSequenciaSubempenho.HelpButton = True
        Me.mskNrSequenciaSubempenho.KeyPreview = True
        Me.mskNrSequenciaSubempenho.Location = New System.Drawing.Point(404, 96)
        Me.mskNrSequenciaSubempenho.Mask = "####"
        Me.mskNrSequenciaSubempenho.Name = "mskNrSequenciaSubempenho"
        Me.mskNrSequenciaSubempenho.Scrollbars = SUControls.SUMaskScrollbars.BothHorizontalAndVertical
        Me.mskNrSequenciaSubempenho.Size = New System.Drawing.Size(132, 20)
        Me.mskNrSequenciaSubempenho.TabIndex = 4
        Me.mskNrSequenciaSubempenho.Visible = False
        '
        'mskAnoEmpenho
        '
        Me.mskAnoEmpenho.Caption = "Ano:"
        Me.mskAnoEmpenho.ConsiderNullAsZero = False
        Me.mskAnoEmpenho.DataType = SUControls.SUMaskDataType.DoubleType
        Me.mskAnoEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAnoEmpenho.HelpButton = True
        Me.mskAnoEmpenho.KeyPreview = True
        Me.mskAnoEmpenho.Location = New System.Drawing.Point(252, 96)
        Me.mskAnoEmpenho.Mask = "####"
        Me.mskAnoEmpenho.Name = "mskAnoEmpenho"
        Me.mskAnoEmpenho.Scrollbars = SUControls.SUMaskScrollbars.BothHorizontalAndVertical
        Me.mskAnoEmpenho.Size = New System.Drawing.Size(89, 20)
        Me.mskAnoEmpenho.TabIndex = 3
        '
        'txtNrEmpenho
        '
        Me.txtNrEmpenho.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtNrEmpenho.Caption = "Empenho:"
        Me.txtNrEmpenho.ConsiderNullAsZero = False
        Me.txtNrEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrEmpenho.HelpButton = True
        Me.txtNrEmpenho.KeyPreview = True
        Me.txtNrEmpenho.Location = New System.Drawing.Point(52, 96)
        Me.txtNrEmpenho.MaxLength = 6
        Me.txtNrEmpenho.Name = "txtNrEmpenho"
        Me.txtNrEmpenho.Size = New System.Drawing.Size(132, 20)
        Me.txtNrEmpenho.TabIndex = 2
        '
        'lblTipoEmpenho
        '
        Me.lblTipoEmpenho.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoEmpenho.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipoEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoEmpenho.Location = New System.Drawing.Point(13, 71)
        Me.lblTipoEmpenho.Name = "lblTipoEmpenho"
        Me.lblTipoEmpenho.Size = New System.Drawing.Size(94, 13)
        Me.lblTipoEmpenho.TabIndex = 24
        Me.lblTipoEmpenho.Text = "Tipo de Empenho:"
        Me.lblTipoEmpenho.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTipo
        '
        Me.lblTipo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipo.Location = New System.Drawing.Point(3, 232)
        Me.lblTipo.Name = "lblTipo"
        Me.lblTipo.Size = New System.Drawing.Size(104, 13)
        Me.lblTipo.TabIndex = 23
        Me.lblTipo.Text = "Tipo de Documento:"
        '
        'lblComplemento
        '
        Me.lblComplemento.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblComplemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComplemento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComplemento.Location = New System.Drawing.Point(109, 208)
        Me.lblComplemento.Name = "lblComplemento"
        Me.lblComplemento.Size = New System.Drawing.Size(445, 13)
        Me.lblComplemento.TabIndex = 22
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(11, 208)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 13)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Compl. Histórico:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCredor
        '
        Me.lblCredor.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCredor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCredor.Location = New System.Drawing.Point(109, 144)
        Me.lblCredor.Name = "lblCredor"
        Me.lblCredor.Size = New System.Drawing.Size(445, 13)
        Me.lblCredor.TabIndex = 20
        Me.lblCredor.Text = " "
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(59, 143)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 13)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Credor:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblConta
        '
        Me.lblConta.BackColor = System.Drawing.SystemColors.Control
        Me.lblConta.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblConta.Location = New System.Drawing.Point(19, 123)
        Me.lblConta.Name = "lblConta"
        Me.lblConta.Size = New System.Drawing.Size(89, 13)
        Me.lblConta.TabIndex = 18
        Me.lblConta.Text = "Despesa:"
        Me.lblConta.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldtMovimento
        '
        Me.lbldtMovimento.BackColor = System.Drawing.SystemColors.Highlight
        Me.lbldtMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtMovimento.Location = New System.Drawing.Point(109, 167)
        Me.lbldtMovimento.Name = "lbldtMovimento"
        Me.lbldtMovimento.Size = New System.Drawing.Size(81, 13)
        Me.lbldtMovimento.TabIndex = 11
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(304, 167)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 13)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Valor:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDespesa
        '
        Me.lblDespesa.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDespesa.Location = New System.Drawing.Point(109, 123)
        Me.lblDespesa.Name = "lblDespesa"
        Me.lblDespesa.Size = New System.Drawing.Size(445, 13)
        Me.lblDespesa.TabIndex = 13
        Me.lblDespesa.Text = " "
        '
        'lblvlMovimento
        '
        Me.lblvlMovimento.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblvlMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvlMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblvlMovimento.Location = New System.Drawing.Point(348, 167)
        Me.lblvlMovimento.Name = "lblvlMovimento"
        Me.lblvlMovimento.Size = New System.Drawing.Size(133, 13)
        Me.lblvlMovimento.TabIndex = 14
        Me.lblvlMovimento.Text = " "
        Me.lblvlMovimento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsHistoricoPadrao
        '
        Me.lbldsHistoricoPadrao.BackColor = System.Drawing.SystemColors.Highlight
        Me.lbldsHistoricoPadrao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsHistoricoPadrao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsHistoricoPadrao.Location = New System.Drawing.Point(109, 187)
        Me.lbldsHistoricoPadrao.Name = "lbldsHistoricoPadrao"
        Me.lbldsHistoricoPadrao.Size = New System.Drawing.Size(372, 14)
        Me.lbldsHistoricoPadrao.TabIndex = 17
        Me.lbldsHistoricoPadrao.Text = " "
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(5, 167)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Data de Movimento:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(47, 188)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Histórico:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAlteraDoctoPagto
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(569, 307)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboTipoEmpenho)
        Me.Controls.Add(Me.cboTipoDocumento)
        Me.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.msknrDoctoPagto)
        Me.Controls.Add(Me.mskcdBancoRecebedor)
        Me.Controls.Add(Me.txtAgenciaRecebedora)
        Me.Controls.Add(Me.txtContaRecebedora)
        Me.Controls.Add(Me.mskNrSequenciaSubempenho)
        Me.Controls.Add(Me.mskAnoEmpenho)
        Me.Controls.Add(Me.txtNrEmpenho)
        Me.Controls.Add(Me.lblTipoEmpenho)
        Me.Controls.Add(Me.lblTipo)
        Me.Controls.Add(Me.lblComplemento)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblCredor)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblConta)
        Me.Controls.Add(Me.lbldtMovimento)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblDespesa)
        Me.Controls.Add(Me.lblvlMovimento)
        Me.Controls.Add(Me.lbldsHistoricoPadrao)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(306, 209)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAlteraDoctoPagto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Alteração de Documento de Pagamento"
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrDoctoPagto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdBancoRecebedor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAgenciaRecebedora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtContaRecebedora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrSequenciaSubempenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAnoEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLiquidoPagar
    Inherits frmBase

#Region "Código gerado pelo Windows Form Designer"

    'O Windows Form Designer requer o seguinte procedimento
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        'Esta chamada é exigida pelo Windows Form Designer.
        InitializeComponents()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form substitui o método Dispose para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLiquidoPagar))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraCreditoBloqueado = New SUControls.SUFrame
        Me.chkIgnoraBloqueado = New SUControls.SUCheckBox
        Me.mskDataPagamentoAte = New SUControls.SUMask
        Me.cmdDataLiquidoAte = New SUControls.SUFocusButton
        Me.chkParcela = New SUControls.SUCheckBox
        Me.cmdDataLiquidoDe = New SUControls.SUFocusButton
        Me.mskDataPagamentoDe = New SUControls.SUMask
        Me.cboTpCalculo = New SUControls.SUComboBox
        Me.cboSqCalculo = New SUControls.SUComboBox
        Me.fraBanco = New SUControls.SUFrame
        Me.cboSqTotalizacao = New SUControls.SUComboBox
        Me.CheckImpTipoContaCorrente = New SUControls.SUCheckBox
        Me.chkQuebraPaginaAgencia = New SUControls.SUCheckBox
        Me.chkQuebraPaginaBanco = New SUControls.SUCheckBox
        Me.chkInAgencia = New SUControls.SUCheckBox
        Me.chkinBanco = New SUControls.SUCheckBox
        Me.msknrAgencia = New SUControls.SUMask
        Me.msknrBanco = New SUControls.SUMask
        Me.lblSeqTotalizacao = New SUControls.SULabel
        Me.Label5 = New SUControls.SULabel
        Me.Label2 = New SUControls.SULabel
        Me.fraContaCorrente = New SUControls.SUFrame
        Me.chkinContaCorrente_002 = New SUControls.SUCheckBox
        Me.chkinContaCorrente_000 = New SUControls.SUCheckBox
        Me.chkinContaCorrente_001 = New SUControls.SUCheckBox
        Me.fraPagamento = New SUControls.SUFrame
        Me.chkinPagamento_002 = New SUControls.SUCheckBox
        Me.chkinPagamento_001 = New SUControls.SUCheckBox
        Me.chkinPagamento_000 = New SUControls.SUCheckBox
        Me.mskdtRef = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.LblsqHabilitacao = New SUControls.SULabel
        Me.LbltpCalculo = New SUControls.SULabel
        Me.fraCreditoBloqueado.SuspendLayout()
        CType(Me.mskDataPagamentoAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataPagamentoDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraBanco.SuspendLayout()
        CType(Me.msknrAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraContaCorrente.SuspendLayout()
        Me.fraPagamento.SuspendLayout()
        CType(Me.mskdtRef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraCreditoBloqueado
        '
        Me.fraCreditoBloqueado.BackColor = System.Drawing.SystemColors.Control
        Me.fraCreditoBloqueado.Controls.Add(Me.chkIgnoraBloqueado)
        Me.fraCreditoBloqueado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCreditoBloqueado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCreditoBloqueado.Location = New System.Drawing.Point(4, 368)
        Me.fraCreditoBloqueado.Name = "fraCreditoBloqueado"
        Me.fraCreditoBloqueado.Size = New System.Drawing.Size(520, 41)
        Me.fraCreditoBloqueado.TabIndex = 9
        Me.fraCreditoBloqueado.TabStop = False
        Me.fraCreditoBloqueado.Text = "Crédito Bloqueado"
        '
        'chkIgnoraBloqueado
        '
        Me.chkIgnoraBloqueado.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnoraBloqueado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoraBloqueado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoraBloqueado.Location = New System.Drawing.Point(168, 16)
        Me.chkIgnoraBloqueado.Name = "chkIgnoraBloqueado"
        Me.chkIgnoraBloqueado.Size = New System.Drawing.Size(201, 18)
        Me.chkIgnoraBloqueado.TabIndex = 0
        Me.chkIgnoraBloqueado.Text = "Não Considera Cadast&ro Bloqueado"
        Me.chkIgnoraBloqueado.UseVisualStyleBackColor = False
        '
        'mskDataPagamentoAte
        '
        Me.mskDataPagamentoAte.Caption = "Data de Pagamento Até:"
        Me.mskDataPagamentoAte.ConsiderNullAsZero = False
        Me.mskDataPagamentoAte.DataType = SUControls.SUMaskDataType.SUTypeDate
        Me.mskDataPagamentoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPagamentoAte.HelpButton = True
        Me.mskDataPagamentoAte.KeyPreview = True
        Me.mskDataPagamentoAte.Location = New System.Drawing.Point(261, 137)
        Me.mskDataPagamentoAte.Mask = "DD/MM/YYYY"
        Me.mskDataPagamentoAte.Name = "mskDataPagamentoAte"
        Me.mskDataPagamentoAte.Scrollbars = SUControls.SUMaskScrollbars.SUTypeNone
        Me.mskDataPagamentoAte.Size = New System.Drawing.Size(248, 20)
        Me.mskDataPagamentoAte.TabIndex = 5
        Me.mskDataPagamentoAte.Version = SUControls.SUMaskButton.SUMaskNew
        '
        'cmdDataLiquidoAte
        '
        Me.cmdDataLiquidoAte.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDataLiquidoAte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataLiquidoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataLiquidoAte.Location = New System.Drawing.Point(510, 137)
        Me.cmdDataLiquidoAte.Name = "cmdDataLiquidoAte"
        Me.cmdDataLiquidoAte.Size = New System.Drawing.Size(17, 19)
        Me.cmdDataLiquidoAte.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDataLiquidoAte.TabIndex = 22
        Me.cmdDataLiquidoAte.TabStop = False
        Me.cmdDataLiquidoAte.Text = "?"
        Me.cmdDataLiquidoAte.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDataLiquidoAte.UseVisualStyleBackColor = False
        '
        'chkParcela
        '
        Me.chkParcela.BackColor = System.Drawing.SystemColors.Control
        Me.chkParcela.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkParcela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkParcela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkParcela.Location = New System.Drawing.Point(19, 116)
        Me.chkParcela.Name = "chkParcela"
        Me.chkParcela.Size = New System.Drawing.Size(123, 18)
        Me.chkParcela.TabIndex = 3
        Me.chkParcela.Text = "Líq&uido Parcelado: "
        Me.chkParcela.UseVisualStyleBackColor = False
        '
        'cmdDataLiquidoDe
        '
        Me.cmdDataLiquidoDe.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDataLiquidoDe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataLiquidoDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataLiquidoDe.Location = New System.Drawing.Point(239, 137)
        Me.cmdDataLiquidoDe.Name = "cmdDataLiquidoDe"
        Me.cmdDataLiquidoDe.Size = New System.Drawing.Size(17, 19)
        Me.cmdDataLiquidoDe.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDataLiquidoDe.TabIndex = 23
        Me.cmdDataLiquidoDe.TabStop = False
        Me.cmdDataLiquidoDe.Text = "?"
        Me.cmdDataLiquidoDe.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDataLiquidoDe.UseVisualStyleBackColor = False
        '
        'mskDataPagamentoDe
        '
        Me.mskDataPagamentoDe.Caption = "Data de Pagamento De:"
        Me.mskDataPagamentoDe.ConsiderNullAsZero = False
        Me.mskDataPagamentoDe.DataType = SUControls.SUMaskDataType.SUTypeDate
        Me.mskDataPagamentoDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPagamentoDe.HelpButton = True
        Me.mskDataPagamentoDe.KeyPreview = True
        Me.mskDataPagamentoDe.Location = New System.Drawing.Point(3, 137)
        Me.mskDataPagamentoDe.Mask = "DD/MM/YYYY"
        Me.mskDataPagamentoDe.Name = "mskDataPagamentoDe"
        Me.mskDataPagamentoDe.Scrollbars = SUControls.SUMaskScrollbars.SUTypeNone
        Me.mskDataPagamentoDe.Size = New System.Drawing.Size(235, 20)
        Me.mskDataPagamentoDe.TabIndex = 4
        Me.mskDataPagamentoDe.Version = SUControls.SUMaskButton.SUMaskNew
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(128, 66)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(175, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 1
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(128, 91)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(47, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 2
        '
        'fraBanco
        '
        Me.fraBanco.BackColor = System.Drawing.SystemColors.Control
        Me.fraBanco.Controls.Add(Me.cboSqTotalizacao)
        Me.fraBanco.Controls.Add(Me.CheckImpTipoContaCorrente)
        Me.fraBanco.Controls.Add(Me.chkQuebraPaginaAgencia)
        Me.fraBanco.Controls.Add(Me.chkQuebraPaginaBanco)
        Me.fraBanco.Controls.Add(Me.chkInAgencia)
        Me.fraBanco.Controls.Add(Me.chkinBanco)
        Me.fraBanco.Controls.Add(Me.msknrAgencia)
        Me.fraBanco.Controls.Add(Me.msknrBanco)
        Me.fraBanco.Controls.Add(Me.lblSeqTotalizacao)
        Me.fraBanco.Controls.Add(Me.Label5)
        Me.fraBanco.Controls.Add(Me.Label2)
        Me.fraBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBanco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBanco.Location = New System.Drawing.Point(4, 164)
        Me.fraBanco.Name = "fraBanco"
        Me.fraBanco.Size = New System.Drawing.Size(520, 115)
        Me.fraBanco.TabIndex = 6
        Me.fraBanco.TabStop = False
        Me.fraBanco.Text = "Banco"
        '
        'cboSqTotalizacao
        '
        Me.cboSqTotalizacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqTotalizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqTotalizacao.Location = New System.Drawing.Point(102, 67)
        Me.cboSqTotalizacao.Name = "cboSqTotalizacao"
        Me.cboSqTotalizacao.Size = New System.Drawing.Size(175, 21)
        Me.cboSqTotalizacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqTotalizacao.TabIndex = 2
        '
        'CheckImpTipoContaCorrente
        '
        Me.CheckImpTipoContaCorrente.BackColor = System.Drawing.SystemColors.Control
        Me.CheckImpTipoContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckImpTipoContaCorrente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckImpTipoContaCorrente.Location = New System.Drawing.Point(102, 92)
        Me.CheckImpTipoContaCorrente.Name = "CheckImpTipoContaCorrente"
        Me.CheckImpTipoContaCorrente.Size = New System.Drawing.Size(211, 18)
        Me.CheckImpTipoContaCorrente.TabIndex = 3
        Me.CheckImpTipoContaCorrente.Text = "Imprimir Descrição da &Conta Corrente"
        Me.CheckImpTipoContaCorrente.UseVisualStyleBackColor = False
        '
        'chkQuebraPaginaAgencia
        '
        Me.chkQuebraPaginaAgencia.BackColor = System.Drawing.SystemColors.Control
        Me.chkQuebraPaginaAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkQuebraPaginaAgencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkQuebraPaginaAgencia.Location = New System.Drawing.Point(446, 47)
        Me.chkQuebraPaginaAgencia.Name = "chkQuebraPaginaAgencia"
        Me.chkQuebraPaginaAgencia.Size = New System.Drawing.Size(77, 18)
        Me.chkQuebraPaginaAgencia.TabIndex = 7
        Me.chkQuebraPaginaAgencia.Text = "&Agência"
        Me.chkQuebraPaginaAgencia.UseVisualStyleBackColor = False
        '
        'chkQuebraPaginaBanco
        '
        Me.chkQuebraPaginaBanco.BackColor = System.Drawing.SystemColors.Control
        Me.chkQuebraPaginaBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkQuebraPaginaBanco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkQuebraPaginaBanco.Location = New System.Drawing.Point(446, 25)
        Me.chkQuebraPaginaBanco.Name = "chkQuebraPaginaBanco"
        Me.chkQuebraPaginaBanco.Size = New System.Drawing.Size(65, 18)
        Me.chkQuebraPaginaBanco.TabIndex = 6
        Me.chkQuebraPaginaBanco.Text = "&Banco"
        Me.chkQuebraPaginaBanco.UseVisualStyleBackColor = False
        '
        'chkInAgencia
        '
        Me.chkInAgencia.BackColor = System.Drawing.SystemColors.Control
        Me.chkInAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInAgencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInAgencia.Location = New System.Drawing.Point(358, 47)
        Me.chkInAgencia.Name = "chkInAgencia"
        Me.chkInAgencia.Size = New System.Drawing.Size(75, 18)
        Me.chkInAgencia.TabIndex = 5
        Me.chkInAgencia.Text = "A&gência"
        Me.chkInAgencia.UseVisualStyleBackColor = False
        '
        'chkinBanco
        '
        Me.chkinBanco.BackColor = System.Drawing.SystemColors.Control
        Me.chkinBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinBanco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinBanco.Location = New System.Drawing.Point(358, 25)
        Me.chkinBanco.Name = "chkinBanco"
        Me.chkinBanco.Size = New System.Drawing.Size(65, 18)
        Me.chkinBanco.TabIndex = 4
        Me.chkinBanco.Text = "Ba&nco"
        Me.chkinBanco.UseVisualStyleBackColor = False
        '
        'msknrAgencia
        '
        Me.msknrAgencia.Alignment = SUControls.SUMaskAlignment.SUAlignmentLeft
        Me.msknrAgencia.Caption = "Agência:"
        Me.msknrAgencia.ConsiderNullAsZero = False
        Me.msknrAgencia.DataType = SUControls.SUMaskDataType.SUTypeNumeric
        Me.msknrAgencia.DescriptionLength = 17
        Me.msknrAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrAgencia.HelpButton = True
        Me.msknrAgencia.KeyPreview = True
        Me.msknrAgencia.Location = New System.Drawing.Point(50, 41)
        Me.msknrAgencia.Mask = "####"
        Me.msknrAgencia.Name = "msknrAgencia"
        Me.msknrAgencia.Scrollbars = SUControls.SUMaskScrollbars.SUTypeNone
        Me.msknrAgencia.Size = New System.Drawing.Size(301, 20)
        Me.msknrAgencia.TabIndex = 1
        '
        'msknrBanco
        '
        Me.msknrBanco.Alignment = SUControls.SUMaskAlignment.SUAlignmentLeft
        Me.msknrBanco.Caption = "Banco:"
        Me.msknrBanco.ConsiderNullAsZero = False
        Me.msknrBanco.DataType = SUControls.SUMaskDataType.SUTypeNumeric
        Me.msknrBanco.DescriptionLength = 17
        Me.msknrBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrBanco.HelpButton = True
        Me.msknrBanco.KeyPreview = True
        Me.msknrBanco.Location = New System.Drawing.Point(58, 14)
        Me.msknrBanco.Mask = "####"
        Me.msknrBanco.Name = "msknrBanco"
        Me.msknrBanco.Scrollbars = SUControls.SUMaskScrollbars.SUTypeNone
        Me.msknrBanco.Size = New System.Drawing.Size(293, 20)
        Me.msknrBanco.TabIndex = 0
        '
        'lblSeqTotalizacao
        '
        Me.lblSeqTotalizacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSeqTotalizacao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblSeqTotalizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeqTotalizacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSeqTotalizacao.Location = New System.Drawing.Point(-2, 70)
        Me.lblSeqTotalizacao.Name = "lblSeqTotalizacao"
        Me.lblSeqTotalizacao.Size = New System.Drawing.Size(103, 13)
        Me.lblSeqTotalizacao.TabIndex = 34
        Me.lblSeqTotalizacao.Text = "Seq. de Impressão:"
        Me.lblSeqTotalizacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(446, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 13)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "Quebra Página:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(358, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Totalizar:"
        '
        'fraContaCorrente
        '
        Me.fraContaCorrente.BackColor = System.Drawing.SystemColors.Control
        Me.fraContaCorrente.Controls.Add(Me.chkinContaCorrente_002)
        Me.fraContaCorrente.Controls.Add(Me.chkinContaCorrente_000)
        Me.fraContaCorrente.Controls.Add(Me.chkinContaCorrente_001)
        Me.fraContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraContaCorrente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraContaCorrente.Location = New System.Drawing.Point(4, 324)
        Me.fraContaCorrente.Name = "fraContaCorrente"
        Me.fraContaCorrente.Size = New System.Drawing.Size(520, 41)
        Me.fraContaCorrente.TabIndex = 8
        Me.fraContaCorrente.TabStop = False
        Me.fraContaCorrente.Text = "Funcionários"
        '
        'chkinContaCorrente_002
        '
        Me.chkinContaCorrente_002.BackColor = System.Drawing.SystemColors.Control
        Me.chkinContaCorrente_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinContaCorrente_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinContaCorrente_002.Location = New System.Drawing.Point(388, 20)
        Me.chkinContaCorrente_002.Name = "chkinContaCorrente_002"
        Me.chkinContaCorrente_002.Size = New System.Drawing.Size(121, 18)
        Me.chkinContaCorrente_002.TabIndex = 2
        Me.chkinContaCorrente_002.Text = "Se&m Banco"
        Me.chkinContaCorrente_002.UseVisualStyleBackColor = False
        '
        'chkinContaCorrente_000
        '
        Me.chkinContaCorrente_000.BackColor = System.Drawing.SystemColors.Control
        Me.chkinContaCorrente_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinContaCorrente_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinContaCorrente_000.Location = New System.Drawing.Point(48, 20)
        Me.chkinContaCorrente_000.Name = "chkinContaCorrente_000"
        Me.chkinContaCorrente_000.Size = New System.Drawing.Size(185, 18)
        Me.chkinContaCorrente_000.TabIndex = 0
        Me.chkinContaCorrente_000.Text = "Com Banco C&onta Corrente"
        Me.chkinContaCorrente_000.UseVisualStyleBackColor = False
        '
        'chkinContaCorrente_001
        '
        Me.chkinContaCorrente_001.BackColor = System.Drawing.SystemColors.Control
        Me.chkinContaCorrente_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinContaCorrente_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinContaCorrente_001.Location = New System.Drawing.Point(243, 20)
        Me.chkinContaCorrente_001.Name = "chkinContaCorrente_001"
        Me.chkinContaCorrente_001.Size = New System.Drawing.Size(139, 18)
        Me.chkinContaCorrente_001.TabIndex = 1
        Me.chkinContaCorrente_001.Text = "Com Banco C&heque"
        Me.chkinContaCorrente_001.UseVisualStyleBackColor = False
        '
        'fraPagamento
        '
        Me.fraPagamento.BackColor = System.Drawing.SystemColors.Control
        Me.fraPagamento.Controls.Add(Me.chkinPagamento_002)
        Me.fraPagamento.Controls.Add(Me.chkinPagamento_001)
        Me.fraPagamento.Controls.Add(Me.chkinPagamento_000)
        Me.fraPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPagamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPagamento.Location = New System.Drawing.Point(4, 280)
        Me.fraPagamento.Name = "fraPagamento"
        Me.fraPagamento.Size = New System.Drawing.Size(520, 41)
        Me.fraPagamento.TabIndex = 7
        Me.fraPagamento.TabStop = False
        Me.fraPagamento.Text = "Modalidade de Pagamento"
        '
        'chkinPagamento_002
        '
        Me.chkinPagamento_002.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPagamento_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPagamento_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPagamento_002.Location = New System.Drawing.Point(48, 20)
        Me.chkinPagamento_002.Name = "chkinPagamento_002"
        Me.chkinPagamento_002.Size = New System.Drawing.Size(131, 18)
        Me.chkinPagamento_002.TabIndex = 0
        Me.chkinPagamento_002.Text = "Crédi&to Bancário"
        Me.chkinPagamento_002.UseVisualStyleBackColor = False
        '
        'chkinPagamento_001
        '
        Me.chkinPagamento_001.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPagamento_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPagamento_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPagamento_001.Location = New System.Drawing.Point(243, 19)
        Me.chkinPagamento_001.Name = "chkinPagamento_001"
        Me.chkinPagamento_001.Size = New System.Drawing.Size(131, 18)
        Me.chkinPagamento_001.TabIndex = 1
        Me.chkinPagamento_001.Text = "Che&que"
        Me.chkinPagamento_001.UseVisualStyleBackColor = False
        '
        'chkinPagamento_000
        '
        Me.chkinPagamento_000.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPagamento_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPagamento_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPagamento_000.Location = New System.Drawing.Point(388, 18)
        Me.chkinPagamento_000.Name = "chkinPagamento_000"
        Me.chkinPagamento_000.Size = New System.Drawing.Size(131, 18)
        Me.chkinPagamento_000.TabIndex = 2
        Me.chkinPagamento_000.Text = "&Dinheiro"
        Me.chkinPagamento_000.UseVisualStyleBackColor = False
        '
        'mskdtRef
        '
        Me.mskdtRef.Caption = "Data de Referência:"
        Me.mskdtRef.ConsiderNullAsZero = False
        Me.mskdtRef.DataType = SUControls.SUMaskDataType.SUTypeDate
        Me.mskdtRef.Enabled = False
        Me.mskdtRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtRef.KeyPreview = True
        Me.mskdtRef.Location = New System.Drawing.Point(24, 43)
        Me.mskdtRef.Mask = "MM/YYYY"
        Me.mskdtRef.Name = "mskdtRef"
        Me.mskdtRef.Scrollbars = SUControls.SUMaskScrollbars.SUTypeNone
        Me.mskdtRef.Size = New System.Drawing.Size(181, 20)
        Me.mskdtRef.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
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
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(529, 39)
        Me.sbbButtonBar.TabIndex = 21
        '
        'LblsqHabilitacao
        '
        Me.LblsqHabilitacao.AutoSize = True
        Me.LblsqHabilitacao.BackColor = System.Drawing.SystemColors.Control
        Me.LblsqHabilitacao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LblsqHabilitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblsqHabilitacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblsqHabilitacao.Location = New System.Drawing.Point(24, 95)
        Me.LblsqHabilitacao.Name = "LblsqHabilitacao"
        Me.LblsqHabilitacao.Size = New System.Drawing.Size(103, 13)
        Me.LblsqHabilitacao.TabIndex = 31
        Me.LblsqHabilitacao.Text = "Seq. de Habilitação:"
        Me.LblsqHabilitacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LbltpCalculo
        '
        Me.LbltpCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.LbltpCalculo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LbltpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbltpCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbltpCalculo.Location = New System.Drawing.Point(33, 71)
        Me.LbltpCalculo.Name = "LbltpCalculo"
        Me.LbltpCalculo.Size = New System.Drawing.Size(94, 13)
        Me.LbltpCalculo.TabIndex = 32
        Me.LbltpCalculo.Text = "Tipo de Cálculo:"
        Me.LbltpCalculo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmLiquidoPagar
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(529, 411)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraCreditoBloqueado)
        Me.Controls.Add(Me.mskDataPagamentoAte)
        Me.Controls.Add(Me.cmdDataLiquidoAte)
        Me.Controls.Add(Me.chkParcela)
        Me.Controls.Add(Me.cmdDataLiquidoDe)
        Me.Controls.Add(Me.mskDataPagamentoDe)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.fraBanco)
        Me.Controls.Add(Me.fraContaCorrente)
        Me.Controls.Add(Me.fraPagamento)
        Me.Controls.Add(Me.mskdtRef)
        Me.Controls.Add(Me.LblsqHabilitacao)
        Me.Controls.Add(Me.LbltpCalculo)
        Me.HelpContextID = 99390
        Me.HelpFile = frmBase.HelpFiles.Modulo_CalculoPagamento
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(243, 492)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLiquidoPagar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Líquido a Pagar"
        Me.fraCreditoBloqueado.ResumeLayout(False)
        CType(Me.mskDataPagamentoAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataPagamentoDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraBanco.ResumeLayout(False)
        CType(Me.msknrAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrBanco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraContaCorrente.ResumeLayout(False)
        Me.fraPagamento.ResumeLayout(False)
        CType(Me.mskdtRef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

    Public WithEvents fraCreditoBloqueado As SUControls.SUFrame
    Public WithEvents chkIgnoraBloqueado As SUControls.SUCheckBox
    Public WithEvents mskDataPagamentoAte As SUControls.SUMask
    Public WithEvents cmdDataLiquidoAte As SUControls.SUFocusButton
    Public WithEvents chkParcela As SUControls.SUCheckBox
    Public WithEvents cmdDataLiquidoDe As SUControls.SUFocusButton
    Public WithEvents mskDataPagamentoDe As SUControls.SUMask
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents fraBanco As SUControls.SUFrame
    Public WithEvents cboSqTotalizacao As SUControls.SUComboBox
    Public WithEvents CheckImpTipoContaCorrente As SUControls.SUCheckBox
    Public WithEvents chkQuebraPaginaAgencia As SUControls.SUCheckBox
    Public WithEvents chkQuebraPaginaBanco As SUControls.SUCheckBox
    Public WithEvents chkInAgencia As SUControls.SUCheckBox
    Public WithEvents chkinBanco As SUControls.SUCheckBox
    Public WithEvents msknrAgencia As SUControls.SUMask
    Public WithEvents msknrBanco As SUControls.SUMask
    Public WithEvents lblSeqTotalizacao As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents fraContaCorrente As SUControls.SUFrame
    Public WithEvents chkinContaCorrente_002 As SUControls.SUCheckBox
    Public WithEvents chkinContaCorrente_000 As SUControls.SUCheckBox
    Public WithEvents chkinContaCorrente_001 As SUControls.SUCheckBox
    Public WithEvents fraPagamento As SUControls.SUFrame
    Public WithEvents chkinPagamento_002 As SUControls.SUCheckBox
    Public WithEvents chkinPagamento_001 As SUControls.SUCheckBox
    Public WithEvents chkinPagamento_000 As SUControls.SUCheckBox
    Public WithEvents mskdtRef As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents LblsqHabilitacao As SUControls.SULabel
    Public WithEvents LbltpCalculo As SUControls.SULabel
End Class

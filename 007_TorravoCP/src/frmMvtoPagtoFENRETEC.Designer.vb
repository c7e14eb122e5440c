<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMvtoPagtoFENRETEC
    Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdUG = New SUControls.SUMask()
        Me.txtContaRecebedora = New SUControls.SUMask()
        Me.txtAgenciaRecebedora = New SUControls.SUMask()
        Me.mskcdBancoRecebedor = New SUControls.SUMask()
        Me.msknrSubempenho = New SUControls.SUMask()
        Me.txtnrEmpenho = New SUControls.SUMask()
        Me.mskdtJustificativa = New SUControls.SUMask()
        Me.mskdtExigibilidade = New SUControls.SUMask()
        Me.msknrSequencia = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskdtPrazoPrestacaoContas = New SUControls.SUMask()
        Me.mskAnoEmpenho = New SUControls.SUMask()
        Me.Label6 = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.lbldsUnidadeGestora = New SUControls.SULabel()
        Me.lblBancoRecebedor = New SUControls.SULabel()
        Me.lblAgenciaRecebedora = New SUControls.SULabel()
        Me.lblContaRecebedora = New SUControls.SULabel()
        Me.lblSubempenho = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.lbldtJustificativa = New SUControls.SULabel()
        Me.lbldtExigibilidade = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.lbldtMovimento = New SUControls.SULabel()
        Me.Label8 = New SUControls.SULabel()
        Me.lblvlMovimento = New SUControls.SULabel()
        Me.lbldsHistoricoPadrao = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContaRecebedora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAgenciaRecebedora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdBancoRecebedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrSubempenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtJustificativa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtExigibilidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrSequencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtPrazoPrestacaoContas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAnoEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdUG
        '
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.IntegerType
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(108, 43)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdUG.Size = New System.Drawing.Size(56, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'txtContaRecebedora
        '
        Me.txtContaRecebedora.ConsiderNullAsZero = False
        Me.txtContaRecebedora.Enabled = False
        Me.txtContaRecebedora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContaRecebedora.KeyPreview = True
        Me.txtContaRecebedora.Location = New System.Drawing.Point(432, 223)
        Me.txtContaRecebedora.MaxLength = 10
        Me.txtContaRecebedora.Name = "txtContaRecebedora"
        Me.txtContaRecebedora.Size = New System.Drawing.Size(77, 20)
        Me.txtContaRecebedora.TabIndex = 12
        Me.txtContaRecebedora.Visible = False
        '
        'txtAgenciaRecebedora
        '
        Me.txtAgenciaRecebedora.ConsiderNullAsZero = False
        Me.txtAgenciaRecebedora.Enabled = False
        Me.txtAgenciaRecebedora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAgenciaRecebedora.KeyPreview = True
        Me.txtAgenciaRecebedora.Location = New System.Drawing.Point(268, 223)
        Me.txtAgenciaRecebedora.MaxLength = 6
        Me.txtAgenciaRecebedora.Name = "txtAgenciaRecebedora"
        Me.txtAgenciaRecebedora.Size = New System.Drawing.Size(49, 20)
        Me.txtAgenciaRecebedora.TabIndex = 11
        Me.txtAgenciaRecebedora.Visible = False
        '
        'mskcdBancoRecebedor
        '
        Me.mskcdBancoRecebedor.ConsiderNullAsZero = False
        Me.mskcdBancoRecebedor.DataType = SUControls.SUMaskDataType.IntegerType
        Me.mskcdBancoRecebedor.Enabled = False
        Me.mskcdBancoRecebedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdBancoRecebedor.KeyPreview = True
        Me.mskcdBancoRecebedor.Location = New System.Drawing.Point(108, 223)
        Me.mskcdBancoRecebedor.Mask = "####"
        Me.mskcdBancoRecebedor.Name = "mskcdBancoRecebedor"
        Me.mskcdBancoRecebedor.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdBancoRecebedor.Size = New System.Drawing.Size(37, 20)
        Me.mskcdBancoRecebedor.TabIndex = 10
        Me.mskcdBancoRecebedor.Visible = False
        '
        'msknrSubempenho
        '
        Me.msknrSubempenho.ConsiderNullAsZero = False
        Me.msknrSubempenho.DataType = SUControls.SUMaskDataType.IntegerType
        Me.msknrSubempenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrSubempenho.KeyPreview = True
        Me.msknrSubempenho.Location = New System.Drawing.Point(408, 68)
        Me.msknrSubempenho.Mask = "####"
        Me.msknrSubempenho.Name = "msknrSubempenho"
        Me.msknrSubempenho.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.msknrSubempenho.Size = New System.Drawing.Size(37, 20)
        Me.msknrSubempenho.TabIndex = 4
        '
        'txtnrEmpenho
        '
        Me.txtnrEmpenho.ConsiderNullAsZero = False
        Me.txtnrEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrEmpenho.KeyPreview = True
        Me.txtnrEmpenho.Location = New System.Drawing.Point(240, 68)
        Me.txtnrEmpenho.MaxLength = 6
        Me.txtnrEmpenho.Name = "txtnrEmpenho"
        Me.txtnrEmpenho.Size = New System.Drawing.Size(61, 20)
        Me.txtnrEmpenho.TabIndex = 3
        '
        'mskdtJustificativa
        '
        Me.mskdtJustificativa.ConsiderNullAsZero = False
        Me.mskdtJustificativa.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtJustificativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtJustificativa.KeyPreview = True
        Me.mskdtJustificativa.Location = New System.Drawing.Point(108, 199)
        Me.mskdtJustificativa.Mask = "DD/MM/YYYY"
        Me.mskdtJustificativa.Name = "mskdtJustificativa"
        Me.mskdtJustificativa.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskdtJustificativa.Size = New System.Drawing.Size(81, 20)
        Me.mskdtJustificativa.TabIndex = 8
        '
        'mskdtExigibilidade
        '
        Me.mskdtExigibilidade.ConsiderNullAsZero = False
        Me.mskdtExigibilidade.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtExigibilidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtExigibilidade.KeyPreview = True
        Me.mskdtExigibilidade.Location = New System.Drawing.Point(108, 175)
        Me.mskdtExigibilidade.Mask = "DD/MM/YYYY"
        Me.mskdtExigibilidade.Name = "mskdtExigibilidade"
        Me.mskdtExigibilidade.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskdtExigibilidade.Size = New System.Drawing.Size(81, 20)
        Me.mskdtExigibilidade.TabIndex = 7
        '
        'msknrSequencia
        '
        Me.msknrSequencia.ConsiderNullAsZero = False
        Me.msknrSequencia.DataType = SUControls.SUMaskDataType.IntegerType
        Me.msknrSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrSequencia.HelpButton = True
        Me.msknrSequencia.KeyPreview = True
        Me.msknrSequencia.Location = New System.Drawing.Point(108, 91)
        Me.msknrSequencia.Mask = "#######"
        Me.msknrSequencia.Name = "msknrSequencia"
        Me.msknrSequencia.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.msknrSequencia.Size = New System.Drawing.Size(80, 20)
        Me.msknrSequencia.TabIndex = 5
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(518, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'mskdtPrazoPrestacaoContas
        '
        Me.mskdtPrazoPrestacaoContas.ConsiderNullAsZero = False
        Me.mskdtPrazoPrestacaoContas.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtPrazoPrestacaoContas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPrazoPrestacaoContas.KeyPreview = True
        Me.mskdtPrazoPrestacaoContas.Location = New System.Drawing.Point(428, 199)
        Me.mskdtPrazoPrestacaoContas.Mask = "DD/MM/YYYY"
        Me.mskdtPrazoPrestacaoContas.Name = "mskdtPrazoPrestacaoContas"
        Me.mskdtPrazoPrestacaoContas.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskdtPrazoPrestacaoContas.Size = New System.Drawing.Size(81, 20)
        Me.mskdtPrazoPrestacaoContas.TabIndex = 9
        '
        'mskAnoEmpenho
        '
        Me.mskAnoEmpenho.Caption = "Ano:"
        Me.mskAnoEmpenho.ConsiderNullAsZero = False
        Me.mskAnoEmpenho.DataType = SUControls.SUMaskDataType.IntegerType
        Me.mskAnoEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAnoEmpenho.KeyPreview = True
        Me.mskAnoEmpenho.Location = New System.Drawing.Point(76, 68)
        Me.mskAnoEmpenho.Mask = "####"
        Me.mskAnoEmpenho.Name = "mskAnoEmpenho"
        Me.mskAnoEmpenho.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskAnoEmpenho.Size = New System.Drawing.Size(69, 20)
        Me.mskAnoEmpenho.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(252, 199)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(173, 13)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Data Final de Prestação Contas:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(20, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Unidade Gestora:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(164, 43)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(341, 13)
        Me.lbldsUnidadeGestora.TabIndex = 13
        '
        'lblBancoRecebedor
        '
        Me.lblBancoRecebedor.BackColor = System.Drawing.SystemColors.Control
        Me.lblBancoRecebedor.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblBancoRecebedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBancoRecebedor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBancoRecebedor.Location = New System.Drawing.Point(13, 223)
        Me.lblBancoRecebedor.Name = "lblBancoRecebedor"
        Me.lblBancoRecebedor.Size = New System.Drawing.Size(97, 13)
        Me.lblBancoRecebedor.TabIndex = 14
        Me.lblBancoRecebedor.Text = "Banco Recebedor:"
        Me.lblBancoRecebedor.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblBancoRecebedor.Visible = False
        '
        'lblAgenciaRecebedora
        '
        Me.lblAgenciaRecebedora.BackColor = System.Drawing.SystemColors.Control
        Me.lblAgenciaRecebedora.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblAgenciaRecebedora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAgenciaRecebedora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAgenciaRecebedora.Location = New System.Drawing.Point(156, 223)
        Me.lblAgenciaRecebedora.Name = "lblAgenciaRecebedora"
        Me.lblAgenciaRecebedora.Size = New System.Drawing.Size(111, 13)
        Me.lblAgenciaRecebedora.TabIndex = 15
        Me.lblAgenciaRecebedora.Text = "Agência Recebedora:"
        Me.lblAgenciaRecebedora.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblAgenciaRecebedora.Visible = False
        '
        'lblContaRecebedora
        '
        Me.lblContaRecebedora.BackColor = System.Drawing.SystemColors.Control
        Me.lblContaRecebedora.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblContaRecebedora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContaRecebedora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContaRecebedora.Location = New System.Drawing.Point(328, 223)
        Me.lblContaRecebedora.Name = "lblContaRecebedora"
        Me.lblContaRecebedora.Size = New System.Drawing.Size(101, 13)
        Me.lblContaRecebedora.TabIndex = 16
        Me.lblContaRecebedora.Text = "Conta Recebedora:"
        Me.lblContaRecebedora.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblContaRecebedora.Visible = False
        '
        'lblSubempenho
        '
        Me.lblSubempenho.BackColor = System.Drawing.SystemColors.Control
        Me.lblSubempenho.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblSubempenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubempenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSubempenho.Location = New System.Drawing.Point(336, 68)
        Me.lblSubempenho.Name = "lblSubempenho"
        Me.lblSubempenho.Size = New System.Drawing.Size(73, 13)
        Me.lblSubempenho.TabIndex = 17
        Me.lblSubempenho.Text = "Subempenho:"
        Me.lblSubempenho.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(176, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Empenho:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldtJustificativa
        '
        Me.lbldtJustificativa.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtJustificativa.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lbldtJustificativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtJustificativa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtJustificativa.Location = New System.Drawing.Point(4, 199)
        Me.lbldtJustificativa.Name = "lbldtJustificativa"
        Me.lbldtJustificativa.Size = New System.Drawing.Size(106, 13)
        Me.lbldtJustificativa.TabIndex = 26
        Me.lbldtJustificativa.Text = "Data da Justificativa:"
        Me.lbldtJustificativa.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldtExigibilidade
        '
        Me.lbldtExigibilidade.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtExigibilidade.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lbldtExigibilidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtExigibilidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtExigibilidade.Location = New System.Drawing.Point(1, 175)
        Me.lbldtExigibilidade.Name = "lbldtExigibilidade"
        Me.lbldtExigibilidade.Size = New System.Drawing.Size(109, 13)
        Me.lbldtExigibilidade.TabIndex = 18
        Me.lbldtExigibilidade.Text = "Data da Exigibilidade:"
        Me.lbldtExigibilidade.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(11, 91)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Nº do Lançamento:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldtMovimento
        '
        Me.lbldtMovimento.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtMovimento.Location = New System.Drawing.Point(108, 115)
        Me.lbldtMovimento.Name = "lbldtMovimento"
        Me.lbldtMovimento.Size = New System.Drawing.Size(81, 13)
        Me.lbldtMovimento.TabIndex = 22
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(64, 135)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 13)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "Valor:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblvlMovimento
        '
        Me.lblvlMovimento.BackColor = System.Drawing.SystemColors.Control
        Me.lblvlMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvlMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblvlMovimento.Location = New System.Drawing.Point(108, 135)
        Me.lblvlMovimento.Name = "lblvlMovimento"
        Me.lblvlMovimento.Size = New System.Drawing.Size(133, 13)
        Me.lblvlMovimento.TabIndex = 27
        Me.lblvlMovimento.Text = " "
        Me.lblvlMovimento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsHistoricoPadrao
        '
        Me.lbldsHistoricoPadrao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsHistoricoPadrao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsHistoricoPadrao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsHistoricoPadrao.Location = New System.Drawing.Point(108, 155)
        Me.lbldsHistoricoPadrao.Name = "lbldsHistoricoPadrao"
        Me.lbldsHistoricoPadrao.Size = New System.Drawing.Size(369, 13)
        Me.lbldsHistoricoPadrao.TabIndex = 20
        Me.lbldsHistoricoPadrao.Text = " "
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(7, 115)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 13)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Data de Movimento:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(44, 155)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Histórico:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmMvtoPagtoFENRETEC
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(518, 253)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.txtContaRecebedora)
        Me.Controls.Add(Me.txtAgenciaRecebedora)
        Me.Controls.Add(Me.mskcdBancoRecebedor)
        Me.Controls.Add(Me.msknrSubempenho)
        Me.Controls.Add(Me.txtnrEmpenho)
        Me.Controls.Add(Me.mskdtJustificativa)
        Me.Controls.Add(Me.mskdtExigibilidade)
        Me.Controls.Add(Me.msknrSequencia)
        Me.Controls.Add(Me.mskdtPrazoPrestacaoContas)
        Me.Controls.Add(Me.mskAnoEmpenho)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Controls.Add(Me.lblBancoRecebedor)
        Me.Controls.Add(Me.lblAgenciaRecebedora)
        Me.Controls.Add(Me.lblContaRecebedora)
        Me.Controls.Add(Me.lblSubempenho)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lbldtJustificativa)
        Me.Controls.Add(Me.lbldtExigibilidade)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbldtMovimento)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblvlMovimento)
        Me.Controls.Add(Me.lbldsHistoricoPadrao)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(58, 90)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMvtoPagtoFENRETEC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Manutenção de Datas nos Pagamentos"
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtContaRecebedora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAgenciaRecebedora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdBancoRecebedor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrSubempenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtJustificativa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtExigibilidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrSequencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtPrazoPrestacaoContas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAnoEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents txtContaRecebedora As SUControls.SUMask
    Public WithEvents txtAgenciaRecebedora As SUControls.SUMask
    Public WithEvents mskcdBancoRecebedor As SUControls.SUMask
    Public WithEvents msknrSubempenho As SUControls.SUMask
    Public WithEvents txtnrEmpenho As SUControls.SUMask
    Public WithEvents mskdtJustificativa As SUControls.SUMask
    Public WithEvents mskdtExigibilidade As SUControls.SUMask
    Public WithEvents msknrSequencia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdtPrazoPrestacaoContas As SUControls.SUMask
    Public WithEvents mskAnoEmpenho As SUControls.SUMask
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
    Public WithEvents lblBancoRecebedor As SUControls.SULabel
    Public WithEvents lblAgenciaRecebedora As SUControls.SULabel
    Public WithEvents lblContaRecebedora As SUControls.SULabel
    Public WithEvents lblSubempenho As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents lbldtJustificativa As SUControls.SULabel
    Public WithEvents lbldtExigibilidade As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lbldtMovimento As SUControls.SULabel
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents lblvlMovimento As SUControls.SULabel
    Public WithEvents lbldsHistoricoPadrao As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
End Class

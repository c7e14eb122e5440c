<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeraLiquidos
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeraLiquidos))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.ocxFormato = New SUControls.SUPictureBox()
        Me.txtNmArquivo = New SUControls.SUMask()
        Me.mskCdFormatacao = New SUControls.SUMask()
        Me.mskdtMovimento = New SUControls.SUMask()
        Me.mskcdBanco = New SUControls.SUMask()
        Me.mskcdAgencia = New SUControls.SUMask()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.chkGeraHeader = New SUControls.SUCheckBox()
        Me.chkGeraTrailer = New SUControls.SUCheckBox()
        Me.cbotpRegHeader = New SUControls.SUComboBox()
        Me.cbotpRegTrailer = New SUControls.SUComboBox()
        Me.cmdDataLiquidoDE = New SUControls.SUFocusButton()
        Me.mskDataPagamentoDe = New SUControls.SUMask()
        Me.cboEmissao = New SUControls.SUComboBox()
        Me.chkAtualiza = New SUControls.SUCheckBox()
        Me.mskdtPagamentoArquivo = New SUControls.SUMask()
        Me.mskDataPagamentoAte = New SUControls.SUMask()
        Me.cmdDataLiquidoAte = New SUControls.SUFocusButton()
        Me.fraCreditoBloqueado = New SUControls.SUFrame()
        Me.cboEmissaoBloq = New SUControls.SUComboBox()
        Me.chkAtualizaBloq = New SUControls.SUCheckBox()
        Me.cmdConsultaEspecBloq = New SUControls.SUFocusButton()
        Me.chkIgnoraBloqueado = New SUControls.SUCheckBox()
        Me.lblSelecao = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.Label13 = New SUControls.SULabel()
        Me.label2 = New SUControls.SULabel()
        Me.label3 = New SUControls.SULabel()
        Me.Label8 = New SUControls.SULabel()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.pnlProgresso = New SUControls.SUSSPanel()
        Me.pnlProcesso = New SUControls.SULabel()
        CType(Me.ocxFormato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxFormato.SuspendLayout()
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataPagamentoDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtPagamentoArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataPagamentoAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraCreditoBloqueado.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(451, 364)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(57, 20)
        Me.cmdCancela.TabIndex = 19
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'ocxFormato
        '
        Me.ocxFormato.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFormato.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.ocxFormato.Controls.Add(Me.txtNmArquivo)
        Me.ocxFormato.Controls.Add(Me.mskCdFormatacao)
        Me.ocxFormato.Controls.Add(Me.mskdtMovimento)
        Me.ocxFormato.Controls.Add(Me.mskcdBanco)
        Me.ocxFormato.Controls.Add(Me.mskcdAgencia)
        Me.ocxFormato.Controls.Add(Me.cboTpCalculo)
        Me.ocxFormato.Controls.Add(Me.cboSqCalculo)
        Me.ocxFormato.Controls.Add(Me.chkGeraHeader)
        Me.ocxFormato.Controls.Add(Me.chkGeraTrailer)
        Me.ocxFormato.Controls.Add(Me.cbotpRegHeader)
        Me.ocxFormato.Controls.Add(Me.cbotpRegTrailer)
        Me.ocxFormato.Controls.Add(Me.cmdDataLiquidoDE)
        Me.ocxFormato.Controls.Add(Me.mskDataPagamentoDe)
        Me.ocxFormato.Controls.Add(Me.cboEmissao)
        Me.ocxFormato.Controls.Add(Me.chkAtualiza)
        Me.ocxFormato.Controls.Add(Me.mskdtPagamentoArquivo)
        Me.ocxFormato.Controls.Add(Me.mskDataPagamentoAte)
        Me.ocxFormato.Controls.Add(Me.cmdDataLiquidoAte)
        Me.ocxFormato.Controls.Add(Me.fraCreditoBloqueado)
        Me.ocxFormato.Controls.Add(Me.Label4)
        Me.ocxFormato.Controls.Add(Me.Label13)
        Me.ocxFormato.Controls.Add(Me.label2)
        Me.ocxFormato.Controls.Add(Me.label3)
        Me.ocxFormato.Controls.Add(Me.Label8)
        Me.ocxFormato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFormato.ForeColor = System.Drawing.SystemColors.Control
        Me.ocxFormato.Location = New System.Drawing.Point(3, 39)
        Me.ocxFormato.Name = "ocxFormato"
        Me.ocxFormato.Size = New System.Drawing.Size(513, 321)
        Me.ocxFormato.TabIndex = 0
        '
        'txtNmArquivo
        '
        Me.txtNmArquivo.Caption = "Nome do Arquivo:"
        Me.txtNmArquivo.ConsiderNullAsZero = False
        Me.txtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo.HelpButton = True
        Me.txtNmArquivo.KeyPreview = True
        Me.txtNmArquivo.Location = New System.Drawing.Point(34, 93)
        Me.txtNmArquivo.MaxLength = 150
        Me.txtNmArquivo.Name = "txtNmArquivo"
        Me.txtNmArquivo.Size = New System.Drawing.Size(467, 20)
        Me.txtNmArquivo.TabIndex = 4
        '
        'mskCdFormatacao
        '
        Me.mskCdFormatacao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdFormatacao.Caption = "Código do Formato:"
        Me.mskCdFormatacao.ConsiderNullAsZero = False
        Me.mskCdFormatacao.DataType = SUControls.SUMaskDataType.IntegerType
        Me.mskCdFormatacao.DescriptionLength = 25
        Me.mskCdFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFormatacao.HelpButton = True
        Me.mskCdFormatacao.KeyPreview = True
        Me.mskCdFormatacao.Location = New System.Drawing.Point(31, 22)
        Me.mskCdFormatacao.Mask = "###0"
        Me.mskCdFormatacao.Name = "mskCdFormatacao"
        Me.mskCdFormatacao.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.mskCdFormatacao.Size = New System.Drawing.Size(440, 20)
        Me.mskCdFormatacao.TabIndex = 1
        '
        'mskdtMovimento
        '
        Me.mskdtMovimento.Caption = "Mês/Ano do Movimento:"
        Me.mskdtMovimento.ConsiderNullAsZero = False
        Me.mskdtMovimento.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtMovimento.Enabled = False
        Me.mskdtMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMovimento.KeyPreview = True
        Me.mskdtMovimento.Location = New System.Drawing.Point(3, 0)
        Me.mskdtMovimento.Mask = "MM/YYYY"
        Me.mskdtMovimento.Name = "mskdtMovimento"
        Me.mskdtMovimento.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.mskdtMovimento.Size = New System.Drawing.Size(187, 20)
        Me.mskdtMovimento.TabIndex = 0
        '
        'mskcdBanco
        '
        Me.mskcdBanco.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdBanco.Caption = "Banco:"
        Me.mskcdBanco.ConsiderNullAsZero = False
        Me.mskcdBanco.DataType = SUControls.SUMaskDataType.IntegerType
        Me.mskcdBanco.DescriptionLength = 25
        Me.mskcdBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdBanco.HelpButton = True
        Me.mskcdBanco.KeyPreview = True
        Me.mskcdBanco.Location = New System.Drawing.Point(86, 186)
        Me.mskcdBanco.Mask = "###0"
        Me.mskcdBanco.Name = "mskcdBanco"
        Me.mskcdBanco.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.mskcdBanco.Size = New System.Drawing.Size(385, 20)
        Me.mskcdBanco.TabIndex = 10
        '
        'mskcdAgencia
        '
        Me.mskcdAgencia.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdAgencia.Caption = "Agência:"
        Me.mskcdAgencia.ConsiderNullAsZero = False
        Me.mskcdAgencia.DataType = SUControls.SUMaskDataType.IntegerType
        Me.mskcdAgencia.DescriptionLength = 25
        Me.mskcdAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgencia.HelpButton = True
        Me.mskcdAgencia.KeyPreview = True
        Me.mskcdAgencia.Location = New System.Drawing.Point(78, 212)
        Me.mskcdAgencia.Mask = "####0"
        Me.mskcdAgencia.Name = "mskcdAgencia"
        Me.mskcdAgencia.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.mskcdAgencia.Size = New System.Drawing.Size(393, 20)
        Me.mskcdAgencia.TabIndex = 11
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(131, 44)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(156, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 2
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(131, 67)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(47, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 3
        '
        'chkGeraHeader
        '
        Me.chkGeraHeader.BackColor = System.Drawing.SystemColors.Control
        Me.chkGeraHeader.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGeraHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGeraHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGeraHeader.Location = New System.Drawing.Point(163, 236)
        Me.chkGeraHeader.Name = "chkGeraHeader"
        Me.chkGeraHeader.Size = New System.Drawing.Size(155, 19)
        Me.chkGeraHeader.TabIndex = 12
        Me.chkGeraHeader.Text = "Gera &Header da Agência:"
        Me.chkGeraHeader.UseVisualStyleBackColor = False
        Me.chkGeraHeader.Visible = False
        '
        'chkGeraTrailer
        '
        Me.chkGeraTrailer.BackColor = System.Drawing.SystemColors.Control
        Me.chkGeraTrailer.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGeraTrailer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGeraTrailer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGeraTrailer.Location = New System.Drawing.Point(163, 260)
        Me.chkGeraTrailer.Name = "chkGeraTrailer"
        Me.chkGeraTrailer.Size = New System.Drawing.Size(155, 19)
        Me.chkGeraTrailer.TabIndex = 14
        Me.chkGeraTrailer.Text = "Gera &Trailer da Agência:"
        Me.chkGeraTrailer.UseVisualStyleBackColor = False
        Me.chkGeraTrailer.Visible = False
        '
        'cbotpRegHeader
        '
        Me.cbotpRegHeader.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotpRegHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotpRegHeader.Location = New System.Drawing.Point(433, 234)
        Me.cbotpRegHeader.Name = "cbotpRegHeader"
        Me.cbotpRegHeader.Size = New System.Drawing.Size(50, 21)
        Me.cbotpRegHeader.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbotpRegHeader.TabIndex = 13
        Me.cbotpRegHeader.Visible = False
        '
        'cbotpRegTrailer
        '
        Me.cbotpRegTrailer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotpRegTrailer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotpRegTrailer.Location = New System.Drawing.Point(433, 258)
        Me.cbotpRegTrailer.Name = "cbotpRegTrailer"
        Me.cbotpRegTrailer.Size = New System.Drawing.Size(50, 21)
        Me.cbotpRegTrailer.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbotpRegTrailer.TabIndex = 15
        Me.cbotpRegTrailer.Visible = False
        '
        'cmdDataLiquidoDE
        '
        Me.cmdDataLiquidoDE.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDataLiquidoDE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataLiquidoDE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataLiquidoDE.Location = New System.Drawing.Point(233, 116)
        Me.cmdDataLiquidoDE.Name = "cmdDataLiquidoDE"
        Me.cmdDataLiquidoDE.Size = New System.Drawing.Size(17, 19)
        Me.cmdDataLiquidoDE.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDataLiquidoDE.TabIndex = 27
        Me.cmdDataLiquidoDE.TabStop = False
        Me.cmdDataLiquidoDE.Text = "?"
        Me.cmdDataLiquidoDE.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDataLiquidoDE.UseVisualStyleBackColor = False
        '
        'mskDataPagamentoDe
        '
        Me.mskDataPagamentoDe.Caption = "Data de Pagamento De:"
        Me.mskDataPagamentoDe.ConsiderNullAsZero = False
        Me.mskDataPagamentoDe.DataType = SUControls.SUMaskDataType.Date
        Me.mskDataPagamentoDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPagamentoDe.HelpButton = True
        Me.mskDataPagamentoDe.KeyPreview = True
        Me.mskDataPagamentoDe.Location = New System.Drawing.Point(6, 116)
        Me.mskDataPagamentoDe.Mask = "DD/MM/YYYY"
        Me.mskDataPagamentoDe.Name = "mskDataPagamentoDe"
        Me.mskDataPagamentoDe.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.mskDataPagamentoDe.Size = New System.Drawing.Size(227, 20)
        Me.mskDataPagamentoDe.TabIndex = 5
        Me.mskDataPagamentoDe.Version = SUControls.SUMaskButton.Versao1
        '
        'cboEmissao
        '
        Me.cboEmissao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEmissao.Location = New System.Drawing.Point(130, 143)
        Me.cboEmissao.Name = "cboEmissao"
        Me.cboEmissao.Size = New System.Drawing.Size(114, 21)
        Me.cboEmissao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboEmissao.TabIndex = 7
        '
        'chkAtualiza
        '
        Me.chkAtualiza.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualiza.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAtualiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualiza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualiza.Location = New System.Drawing.Point(27, 167)
        Me.chkAtualiza.Name = "chkAtualiza"
        Me.chkAtualiza.Size = New System.Drawing.Size(118, 18)
        Me.chkAtualiza.TabIndex = 9
        Me.chkAtualiza.Text = "Atualiza &Parcela:"
        Me.chkAtualiza.UseVisualStyleBackColor = False
        '
        'mskdtPagamentoArquivo
        '
        Me.mskdtPagamentoArquivo.Caption = "Data de Pagamento(Arquivo):"
        Me.mskdtPagamentoArquivo.ConsiderNullAsZero = False
        Me.mskdtPagamentoArquivo.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtPagamentoArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPagamentoArquivo.HelpButton = True
        Me.mskdtPagamentoArquivo.KeyPreview = True
        Me.mskdtPagamentoArquivo.Location = New System.Drawing.Point(250, 144)
        Me.mskdtPagamentoArquivo.Mask = "DD/MM/YYYY"
        Me.mskdtPagamentoArquivo.Name = "mskdtPagamentoArquivo"
        Me.mskdtPagamentoArquivo.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.mskdtPagamentoArquivo.Size = New System.Drawing.Size(251, 20)
        Me.mskdtPagamentoArquivo.TabIndex = 8
        Me.mskdtPagamentoArquivo.Version = SUControls.SUMaskButton.Versao1
        '
        'mskDataPagamentoAte
        '
        Me.mskDataPagamentoAte.Caption = "Até:"
        Me.mskDataPagamentoAte.ConsiderNullAsZero = False
        Me.mskDataPagamentoAte.DataType = SUControls.SUMaskDataType.Date
        Me.mskDataPagamentoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPagamentoAte.HelpButton = True
        Me.mskDataPagamentoAte.KeyPreview = True
        Me.mskDataPagamentoAte.Location = New System.Drawing.Point(283, 116)
        Me.mskDataPagamentoAte.Mask = "DD/MM/YYYY"
        Me.mskDataPagamentoAte.Name = "mskDataPagamentoAte"
        Me.mskDataPagamentoAte.Scrollbars = SUControls.SUMaskScrollbars.[Auto]
        Me.mskDataPagamentoAte.Size = New System.Drawing.Size(135, 20)
        Me.mskDataPagamentoAte.TabIndex = 6
        Me.mskDataPagamentoAte.Version = SUControls.SUMaskButton.Versao1
        '
        'cmdDataLiquidoAte
        '
        Me.cmdDataLiquidoAte.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDataLiquidoAte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataLiquidoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataLiquidoAte.Location = New System.Drawing.Point(418, 116)
        Me.cmdDataLiquidoAte.Name = "cmdDataLiquidoAte"
        Me.cmdDataLiquidoAte.Size = New System.Drawing.Size(17, 19)
        Me.cmdDataLiquidoAte.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDataLiquidoAte.TabIndex = 26
        Me.cmdDataLiquidoAte.TabStop = False
        Me.cmdDataLiquidoAte.Text = "?"
        Me.cmdDataLiquidoAte.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDataLiquidoAte.UseVisualStyleBackColor = False
        '
        'fraCreditoBloqueado
        '
        Me.fraCreditoBloqueado.BackColor = System.Drawing.SystemColors.Control
        Me.fraCreditoBloqueado.Controls.Add(Me.cboEmissaoBloq)
        Me.fraCreditoBloqueado.Controls.Add(Me.chkAtualizaBloq)
        Me.fraCreditoBloqueado.Controls.Add(Me.cmdConsultaEspecBloq)
        Me.fraCreditoBloqueado.Controls.Add(Me.chkIgnoraBloqueado)
        Me.fraCreditoBloqueado.Controls.Add(Me.lblSelecao)
        Me.fraCreditoBloqueado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCreditoBloqueado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCreditoBloqueado.Location = New System.Drawing.Point(6, 282)
        Me.fraCreditoBloqueado.Name = "fraCreditoBloqueado"
        Me.fraCreditoBloqueado.Size = New System.Drawing.Size(492, 35)
        Me.fraCreditoBloqueado.TabIndex = 16
        Me.fraCreditoBloqueado.TabStop = False
        Me.fraCreditoBloqueado.Text = "Crédito Bloqueado"
        '
        'cboEmissaoBloq
        '
        Me.cboEmissaoBloq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmissaoBloq.Enabled = False
        Me.cboEmissaoBloq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEmissaoBloq.Location = New System.Drawing.Point(275, 10)
        Me.cboEmissaoBloq.Name = "cboEmissaoBloq"
        Me.cboEmissaoBloq.Size = New System.Drawing.Size(115, 21)
        Me.cboEmissaoBloq.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboEmissaoBloq.TabIndex = 17
        '
        'chkAtualizaBloq
        '
        Me.chkAtualizaBloq.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualizaBloq.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAtualizaBloq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualizaBloq.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualizaBloq.Location = New System.Drawing.Point(416, 15)
        Me.chkAtualizaBloq.Name = "chkAtualizaBloq"
        Me.chkAtualizaBloq.Size = New System.Drawing.Size(70, 18)
        Me.chkAtualizaBloq.TabIndex = 18
        Me.chkAtualizaBloq.Text = "Atuali&za:"
        Me.chkAtualizaBloq.UseVisualStyleBackColor = False
        '
        'cmdConsultaEspecBloq
        '
        Me.cmdConsultaEspecBloq.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaEspecBloq.Enabled = False
        Me.cmdConsultaEspecBloq.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaEspecBloq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaEspecBloq.Location = New System.Drawing.Point(393, 12)
        Me.cmdConsultaEspecBloq.Name = "cmdConsultaEspecBloq"
        Me.cmdConsultaEspecBloq.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaEspecBloq.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaEspecBloq.TabIndex = 24
        Me.cmdConsultaEspecBloq.TabStop = False
        Me.cmdConsultaEspecBloq.Text = "?"
        Me.cmdConsultaEspecBloq.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaEspecBloq.UseVisualStyleBackColor = False
        '
        'chkIgnoraBloqueado
        '
        Me.chkIgnoraBloqueado.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnoraBloqueado.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIgnoraBloqueado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoraBloqueado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoraBloqueado.Location = New System.Drawing.Point(8, 15)
        Me.chkIgnoraBloqueado.Name = "chkIgnoraBloqueado"
        Me.chkIgnoraBloqueado.Size = New System.Drawing.Size(201, 18)
        Me.chkIgnoraBloqueado.TabIndex = 16
        Me.chkIgnoraBloqueado.Text = "Não Considera Cadastro &Bloqueado"
        Me.chkIgnoraBloqueado.UseVisualStyleBackColor = False
        '
        'lblSelecao
        '
        Me.lblSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelecao.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelecao.Location = New System.Drawing.Point(218, 13)
        Me.lblSelecao.Name = "lblSelecao"
        Me.lblSelecao.Size = New System.Drawing.Size(54, 13)
        Me.lblSelecao.TabIndex = 25
        Me.lblSelecao.Text = "Seleção:"
        Me.lblSelecao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(1, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 17)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "Tipo de Cálculo:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label13.DragMode = VBLibrary.VBRUN.DragModeConstants.vbAutomatic
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(1, 70)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(128, 17)
        Me.Label13.TabIndex = 31
        Me.Label13.Text = "Seq. de Habilitação:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label2
        '
        Me.label2.BackColor = System.Drawing.SystemColors.Control
        Me.label2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label2.Location = New System.Drawing.Point(318, 238)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(110, 19)
        Me.label2.TabIndex = 30
        Me.label2.Text = "Tipo de Registro:"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.label2.Visible = False
        '
        'label3
        '
        Me.label3.BackColor = System.Drawing.SystemColors.Control
        Me.label3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label3.Location = New System.Drawing.Point(318, 262)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(110, 19)
        Me.label3.TabIndex = 29
        Me.label3.Text = "Tipo de Registro:"
        Me.label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.label3.Visible = False
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(1, 147)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(128, 13)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "Emissão:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.ColorDialog = Nothing
        Me.cmdAchaArquivo.DefaultExt = ".Txt .rem"
        Me.cmdAchaArquivo.DialogTitle = "Arquivos"
        Me.cmdAchaArquivo.FontDialog = Nothing
        Me.cmdAchaArquivo.FontSize = 8.0!
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.OpenFileDialog = Nothing
        Me.cmdAchaArquivo.ParentForm = Me
        Me.cmdAchaArquivo.PrintDialog = Nothing
        Me.cmdAchaArquivo.SaveFileDialog = Nothing
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(516, 39)
        Me.sbbButtonBar.TabIndex = 20
        '
        'pnlProgresso
        '
        Me.pnlProgresso.Alignment = VBLibrary.Threed.Constants_Alignment.Centre
        Me.pnlProgresso.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.pnlProgresso.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.pnlProgresso.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.pnlProgresso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProgresso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProgresso.Location = New System.Drawing.Point(248, 365)
        Me.pnlProgresso.Name = "pnlProgresso"
        Me.pnlProgresso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Stretch
        Me.pnlProgresso.Size = New System.Drawing.Size(198, 18)
        Me.pnlProgresso.TabIndex = 21
        Me.pnlProgresso.Text = "SSPanel1"
        Me.pnlProgresso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProgresso.Visible = False
        '
        'pnlProcesso
        '
        Me.pnlProcesso.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.pnlProcesso.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.pnlProcesso.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.pnlProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProcesso.Location = New System.Drawing.Point(25, 365)
        Me.pnlProcesso.Name = "pnlProcesso"
        Me.pnlProcesso.Size = New System.Drawing.Size(226, 18)
        Me.pnlProcesso.TabIndex = 22
        Me.pnlProcesso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProcesso.Visible = False
        '
        'frmGeraLiquidos
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(516, 386)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancela)
        Me.Controls.Add(Me.ocxFormato)
        Me.Controls.Add(Me.pnlProgresso)
        Me.Controls.Add(Me.pnlProcesso)
        Me.HelpContextID = 112361
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(204, 210)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeraLiquidos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Formato"
        CType(Me.ocxFormato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxFormato.ResumeLayout(False)
        CType(Me.txtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdBanco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataPagamentoDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtPagamentoArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataPagamentoAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraCreditoBloqueado.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents ocxFormato As SUControls.SUPictureBox
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Public WithEvents txtNmArquivo As SUControls.SUMask
    Public WithEvents mskCdFormatacao As SUControls.SUMask
    Public WithEvents mskdtMovimento As SUControls.SUMask
    Public WithEvents mskcdBanco As SUControls.SUMask
    Public WithEvents mskcdAgencia As SUControls.SUMask
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents chkGeraHeader As SUControls.SUCheckBox
    Public WithEvents chkGeraTrailer As SUControls.SUCheckBox
    Public WithEvents cbotpRegHeader As SUControls.SUComboBox
    Public WithEvents cbotpRegTrailer As SUControls.SUComboBox
    Public WithEvents cmdDataLiquidoDE As SUControls.SUFocusButton
    Public WithEvents mskDataPagamentoDe As SUControls.SUMask
    Public WithEvents cboEmissao As SUControls.SUComboBox
    Public WithEvents chkAtualiza As SUControls.SUCheckBox
    Public WithEvents mskdtPagamentoArquivo As SUControls.SUMask
    Public WithEvents mskDataPagamentoAte As SUControls.SUMask
    Public WithEvents cmdDataLiquidoAte As SUControls.SUFocusButton
    Public WithEvents fraCreditoBloqueado As SUControls.SUFrame
    Public WithEvents cboEmissaoBloq As SUControls.SUComboBox
    Public WithEvents chkAtualizaBloq As SUControls.SUCheckBox
    Public WithEvents cmdConsultaEspecBloq As SUControls.SUFocusButton
    Public WithEvents chkIgnoraBloqueado As SUControls.SUCheckBox
    Public WithEvents lblSelecao As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label13 As SUControls.SULabel
    Public WithEvents label2 As SUControls.SULabel
    Public WithEvents label3 As SUControls.SULabel
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents pnlProgresso As SUControls.SUSSPanel
    Public WithEvents pnlProcesso As SUControls.SULabel
End Class

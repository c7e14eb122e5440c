<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgramacao13Salario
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
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.msknrMesAniversario = New SUControls.SUMask
        Me.cboParcela = New SUControls.SUComboBox
        Me.chkInPagaFolhaMes = New SUControls.SUCheckBox
        Me.chkAniversariantes = New SUControls.SUCheckBox
        Me.mskDtPagamento = New SUControls.SUMask
        Me.chkInPagaAdtoAnterior = New SUControls.SUCheckBox
        Me.optinDeduzValor13sAnt = New SUControls.SUOptionButton
        Me.optinDeduzPerc13sAnt = New SUControls.SUOptionButton
        Me.optinDescValor13sAnt = New SUControls.SUOptionButton
        Me.optInDescPerc13sAnt = New SUControls.SUOptionButton
        Me.mskDtPeriodo = New SUControls.SUMask
        Me.frmSaldo = New SUControls.SUFrame
        Me.txtVlCalculado = New SUControls.SUMask
        Me.mskDtParcelaAnt = New SUControls.SUMask
        Me.txtPcMediaAnterior = New SUControls.SUMask
        Me.txtVlMediaAnterior = New SUControls.SUMask
        Me.txtVlAnterior = New SUControls.SUMask
        Me.txtPcAnterior = New SUControls.SUMask
        Me.txtTp13SalarioAnt = New SUControls.SUMask
        Me.lblInParcela = New SUControls.SULabel
        Me.cboTp13Salario = New SUControls.SUComboBox
        Me.Frame2 = New SUControls.SUFrame
        Me.optLotacao = New SUControls.SUOptionButton
        Me.optIndividual = New SUControls.SUOptionButton
        Me.Frame1 = New SUControls.SUFrame
        Me.mskAvos13s = New SUControls.SUMask
        Me.mskDtParcela = New SUControls.SUMask
        Me.chkinPagaMedia13s = New SUControls.SUCheckBox
        Me.chkPagarMesesPerdidos = New SUControls.SUCheckBox
        Me.mskNrMesProjetado = New SUControls.SUMask
        Me.optPercentual = New SUControls.SUOptionButton
        Me.optValor = New SUControls.SUOptionButton
        Me.txtValorPercentual = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Label14 = New SUControls.SULabel
        Me.Label4 = New SUControls.SULabel
        Me.frmIndividual = New SUControls.SUFrame
        Me.txtCdMatricula = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.mskSqContrato = New SUControls.SUMask
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton
        CType(Me.msknrMesAniversario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPagamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmSaldo.SuspendLayout()
        CType(Me.txtVlCalculado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtParcelaAnt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPcMediaAnterior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlMediaAnterior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlAnterior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPcAnterior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTp13SalarioAnt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.mskAvos13s, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtParcela, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrMesProjetado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorPercentual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmIndividual.SuspendLayout()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'msknrMesAniversario
        '
        Me.msknrMesAniversario.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.msknrMesAniversario.Caption = "Mês de Aniversário:"
        Me.msknrMesAniversario.ConsiderNullAsZero = False
        Me.msknrMesAniversario.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrMesAniversario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrMesAniversario.KeyPreview = True
        Me.msknrMesAniversario.Location = New System.Drawing.Point(468, 69)
        Me.msknrMesAniversario.Mask = "#0"
        Me.msknrMesAniversario.Name = "msknrMesAniversario"
        Me.msknrMesAniversario.Size = New System.Drawing.Size(129, 20)
        Me.msknrMesAniversario.TabIndex = 6
        Me.msknrMesAniversario.Visible = False
        '
        'cboParcela
        '
        Me.cboParcela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParcela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboParcela.Location = New System.Drawing.Point(134, 125)
        Me.cboParcela.Name = "cboParcela"
        Me.cboParcela.Size = New System.Drawing.Size(167, 21)
        Me.cboParcela.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboParcela.TabIndex = 11
        '
        'chkInPagaFolhaMes
        '
        Me.chkInPagaFolhaMes.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPagaFolhaMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPagaFolhaMes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPagaFolhaMes.Location = New System.Drawing.Point(20, 303)
        Me.chkInPagaFolhaMes.Name = "chkInPagaFolhaMes"
        Me.chkInPagaFolhaMes.Size = New System.Drawing.Size(219, 18)
        Me.chkInPagaFolhaMes.TabIndex = 24
        Me.chkInPagaFolhaMes.Text = "Pagar &Junto com Folha Mensal"
        Me.chkInPagaFolhaMes.UseVisualStyleBackColor = False
        '
        'chkAniversariantes
        '
        Me.chkAniversariantes.BackColor = System.Drawing.SystemColors.Control
        Me.chkAniversariantes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAniversariantes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAniversariantes.Location = New System.Drawing.Point(237, 73)
        Me.chkAniversariantes.Name = "chkAniversariantes"
        Me.chkAniversariantes.Size = New System.Drawing.Size(241, 18)
        Me.chkAniversariantes.TabIndex = 5
        Me.chkAniversariantes.Text = "Pagar &somente para Aniversariantes do Mês"
        Me.chkAniversariantes.UseVisualStyleBackColor = False
        Me.chkAniversariantes.Visible = False
        '
        'mskDtPagamento
        '
        Me.mskDtPagamento.Caption = "Data de Pagamento:"
        Me.mskDtPagamento.ConsiderNullAsZero = False
        Me.mskDtPagamento.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPagamento.HelpButton = True
        Me.mskDtPagamento.KeyPreview = True
        Me.mskDtPagamento.Location = New System.Drawing.Point(353, 301)
        Me.mskDtPagamento.Mask = "DD/MM/YYYY"
        Me.mskDtPagamento.Name = "mskDtPagamento"
        Me.mskDtPagamento.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.mskDtPagamento.Size = New System.Drawing.Size(208, 20)
        Me.mskDtPagamento.TabIndex = 25
        Me.mskDtPagamento.Version = SUControls.SUMaskButton.Ellipsis
        '
        'chkInPagaAdtoAnterior
        '
        Me.chkInPagaAdtoAnterior.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPagaAdtoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPagaAdtoAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPagaAdtoAnterior.Location = New System.Drawing.Point(12, 71)
        Me.chkInPagaAdtoAnterior.Name = "chkInPagaAdtoAnterior"
        Me.chkInPagaAdtoAnterior.Size = New System.Drawing.Size(219, 18)
        Me.chkInPagaAdtoAnterior.TabIndex = 4
        Me.chkInPagaAdtoAnterior.Text = "Pagar F&unc.com Adiantamento Anterior"
        Me.chkInPagaAdtoAnterior.UseVisualStyleBackColor = False
        Me.chkInPagaAdtoAnterior.Visible = False
        '
        'optinDeduzValor13sAnt
        '
        Me.optinDeduzValor13sAnt.BackColor = System.Drawing.SystemColors.Control
        Me.optinDeduzValor13sAnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optinDeduzValor13sAnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optinDeduzValor13sAnt.Location = New System.Drawing.Point(298, 93)
        Me.optinDeduzValor13sAnt.Name = "optinDeduzValor13sAnt"
        Me.optinDeduzValor13sAnt.Size = New System.Drawing.Size(134, 18)
        Me.optinDeduzValor13sAnt.TabIndex = 9
        Me.optinDeduzValor13sAnt.TabStop = True
        Me.optinDeduzValor13sAnt.Text = "Dedu&zir Valor Anterior"
        Me.optinDeduzValor13sAnt.UseVisualStyleBackColor = False
        '
        'optinDeduzPerc13sAnt
        '
        Me.optinDeduzPerc13sAnt.BackColor = System.Drawing.SystemColors.Control
        Me.optinDeduzPerc13sAnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optinDeduzPerc13sAnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optinDeduzPerc13sAnt.Location = New System.Drawing.Point(443, 93)
        Me.optinDeduzPerc13sAnt.Name = "optinDeduzPerc13sAnt"
        Me.optinDeduzPerc13sAnt.Size = New System.Drawing.Size(154, 18)
        Me.optinDeduzPerc13sAnt.TabIndex = 10
        Me.optinDeduzPerc13sAnt.TabStop = True
        Me.optinDeduzPerc13sAnt.Text = "Deduzir Per&centual Anterior"
        Me.optinDeduzPerc13sAnt.UseVisualStyleBackColor = False
        '
        'optinDescValor13sAnt
        '
        Me.optinDescValor13sAnt.BackColor = System.Drawing.SystemColors.Control
        Me.optinDescValor13sAnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optinDescValor13sAnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optinDescValor13sAnt.Location = New System.Drawing.Point(9, 93)
        Me.optinDescValor13sAnt.Name = "optinDescValor13sAnt"
        Me.optinDescValor13sAnt.Size = New System.Drawing.Size(143, 18)
        Me.optinDescValor13sAnt.TabIndex = 7
        Me.optinDescValor13sAnt.TabStop = True
        Me.optinDescValor13sAnt.Text = "Desc&ontar Valor Anterior"
        Me.optinDescValor13sAnt.UseVisualStyleBackColor = False
        '
        'optInDescPerc13sAnt
        '
        Me.optInDescPerc13sAnt.BackColor = System.Drawing.SystemColors.Control
        Me.optInDescPerc13sAnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInDescPerc13sAnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInDescPerc13sAnt.Location = New System.Drawing.Point(158, 93)
        Me.optInDescPerc13sAnt.Name = "optInDescPerc13sAnt"
        Me.optInDescPerc13sAnt.Size = New System.Drawing.Size(129, 18)
        Me.optInDescPerc13sAnt.TabIndex = 8
        Me.optInDescPerc13sAnt.TabStop = True
        Me.optInDescPerc13sAnt.Text = "&Descontar Percentual Anterior"
        Me.optInDescPerc13sAnt.UseVisualStyleBackColor = False
        '
        'mskDtPeriodo
        '
        Me.mskDtPeriodo.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskDtPeriodo.Caption = "Ano de Referência:"
        Me.mskDtPeriodo.ConsiderNullAsZero = False
        Me.mskDtPeriodo.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskDtPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPeriodo.KeyPreview = True
        Me.mskDtPeriodo.Location = New System.Drawing.Point(258, 43)
        Me.mskDtPeriodo.Mask = "####"
        Me.mskDtPeriodo.Name = "mskDtPeriodo"
        Me.mskDtPeriodo.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.mskDtPeriodo.Size = New System.Drawing.Size(137, 20)
        Me.mskDtPeriodo.TabIndex = 1
        '
        'frmSaldo
        '
        Me.frmSaldo.BackColor = System.Drawing.SystemColors.Control
        Me.frmSaldo.Controls.Add(Me.txtVlCalculado)
        Me.frmSaldo.Controls.Add(Me.mskDtParcelaAnt)
        Me.frmSaldo.Controls.Add(Me.txtPcMediaAnterior)
        Me.frmSaldo.Controls.Add(Me.txtVlMediaAnterior)
        Me.frmSaldo.Controls.Add(Me.txtVlAnterior)
        Me.frmSaldo.Controls.Add(Me.txtPcAnterior)
        Me.frmSaldo.Controls.Add(Me.txtTp13SalarioAnt)
        Me.frmSaldo.Controls.Add(Me.lblInParcela)
        Me.frmSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmSaldo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmSaldo.Location = New System.Drawing.Point(270, 172)
        Me.frmSaldo.Name = "frmSaldo"
        Me.frmSaldo.Size = New System.Drawing.Size(327, 123)
        Me.frmSaldo.TabIndex = 31
        Me.frmSaldo.TabStop = False
        Me.frmSaldo.Text = "Parcela Anterior"
        '
        'txtVlCalculado
        '
        Me.txtVlCalculado.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlCalculado.Caption = "Valor 13S+Méd. Calc. Ult.Parc.Ant:"
        Me.txtVlCalculado.ConsiderNullAsZero = False
        Me.txtVlCalculado.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtVlCalculado.Enabled = False
        Me.txtVlCalculado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlCalculado.KeyPreview = True
        Me.txtVlCalculado.Location = New System.Drawing.Point(48, 80)
        Me.txtVlCalculado.Mask = "########0,00"
        Me.txtVlCalculado.Name = "txtVlCalculado"
        Me.txtVlCalculado.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.txtVlCalculado.Size = New System.Drawing.Size(260, 20)
        Me.txtVlCalculado.TabIndex = 35
        '
        'mskDtParcelaAnt
        '
        Me.mskDtParcelaAnt.Caption = "Mês/Ano:"
        Me.mskDtParcelaAnt.ConsiderNullAsZero = False
        Me.mskDtParcelaAnt.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtParcelaAnt.Enabled = False
        Me.mskDtParcelaAnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtParcelaAnt.KeyPreview = True
        Me.mskDtParcelaAnt.Location = New System.Drawing.Point(168, 12)
        Me.mskDtParcelaAnt.Mask = "MM/YYYY"
        Me.mskDtParcelaAnt.Name = "mskDtParcelaAnt"
        Me.mskDtParcelaAnt.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.mskDtParcelaAnt.Size = New System.Drawing.Size(139, 20)
        Me.mskDtParcelaAnt.TabIndex = 48
        '
        'txtPcMediaAnterior
        '
        Me.txtPcMediaAnterior.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtPcMediaAnterior.Caption = "% Méd:"
        Me.txtPcMediaAnterior.ConsiderNullAsZero = False
        Me.txtPcMediaAnterior.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtPcMediaAnterior.Enabled = False
        Me.txtPcMediaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPcMediaAnterior.KeyPreview = True
        Me.txtPcMediaAnterior.Location = New System.Drawing.Point(180, 56)
        Me.txtPcMediaAnterior.Mask = "########0,00"
        Me.txtPcMediaAnterior.Name = "txtPcMediaAnterior"
        Me.txtPcMediaAnterior.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.txtPcMediaAnterior.Size = New System.Drawing.Size(128, 20)
        Me.txtPcMediaAnterior.TabIndex = 34
        '
        'txtVlMediaAnterior
        '
        Me.txtVlMediaAnterior.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlMediaAnterior.Caption = "Valor Média:"
        Me.txtVlMediaAnterior.ConsiderNullAsZero = False
        Me.txtVlMediaAnterior.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtVlMediaAnterior.Enabled = False
        Me.txtVlMediaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlMediaAnterior.KeyPreview = True
        Me.txtVlMediaAnterior.Location = New System.Drawing.Point(6, 58)
        Me.txtVlMediaAnterior.Mask = "########0,00"
        Me.txtVlMediaAnterior.Name = "txtVlMediaAnterior"
        Me.txtVlMediaAnterior.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.txtVlMediaAnterior.Size = New System.Drawing.Size(152, 20)
        Me.txtVlMediaAnterior.TabIndex = 33
        '
        'txtVlAnterior
        '
        Me.txtVlAnterior.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtVlAnterior.Caption = "Valor 13S:"
        Me.txtVlAnterior.ConsiderNullAsZero = False
        Me.txtVlAnterior.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtVlAnterior.Enabled = False
        Me.txtVlAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlAnterior.KeyPreview = True
        Me.txtVlAnterior.Location = New System.Drawing.Point(14, 36)
        Me.txtVlAnterior.Mask = "########0,00"
        Me.txtVlAnterior.Name = "txtVlAnterior"
        Me.txtVlAnterior.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.txtVlAnterior.Size = New System.Drawing.Size(144, 20)
        Me.txtVlAnterior.TabIndex = 31
        '
        'txtPcAnterior
        '
        Me.txtPcAnterior.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtPcAnterior.Caption = "% 13S:"
        Me.txtPcAnterior.ConsiderNullAsZero = False
        Me.txtPcAnterior.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtPcAnterior.Enabled = False
        Me.txtPcAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPcAnterior.KeyPreview = True
        Me.txtPcAnterior.Location = New System.Drawing.Point(180, 34)
        Me.txtPcAnterior.Mask = "########0,00"
        Me.txtPcAnterior.Name = "txtPcAnterior"
        Me.txtPcAnterior.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.txtPcAnterior.Size = New System.Drawing.Size(128, 20)
        Me.txtPcAnterior.TabIndex = 32
        '
        'txtTp13SalarioAnt
        '
        Me.txtTp13SalarioAnt.BackColor = System.Drawing.SystemColors.Control
        Me.txtTp13SalarioAnt.Caption = "Tipo:"
        Me.txtTp13SalarioAnt.ConsiderNullAsZero = False
        Me.txtTp13SalarioAnt.Enabled = False
        Me.txtTp13SalarioAnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTp13SalarioAnt.KeyPreview = True
        Me.txtTp13SalarioAnt.Location = New System.Drawing.Point(42, 16)
        Me.txtTp13SalarioAnt.Locked6 = True
        Me.txtTp13SalarioAnt.MaxLength = 9
        Me.txtTp13SalarioAnt.Name = "txtTp13SalarioAnt"
        Me.txtTp13SalarioAnt.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.txtTp13SalarioAnt.Size = New System.Drawing.Size(116, 20)
        Me.txtTp13SalarioAnt.TabIndex = 49
        '
        'lblInParcela
        '
        Me.lblInParcela.BackColor = System.Drawing.Color.White
        Me.lblInParcela.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblInParcela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInParcela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInParcela.Location = New System.Drawing.Point(56, 104)
        Me.lblInParcela.Name = "lblInParcela"
        Me.lblInParcela.Size = New System.Drawing.Size(213, 15)
        Me.lblInParcela.TabIndex = 47
        Me.lblInParcela.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cboTp13Salario
        '
        Me.cboTp13Salario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTp13Salario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTp13Salario.Location = New System.Drawing.Point(87, 45)
        Me.cboTp13Salario.Name = "cboTp13Salario"
        Me.cboTp13Salario.Size = New System.Drawing.Size(167, 21)
        Me.cboTp13Salario.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTp13Salario.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.optLotacao)
        Me.Frame2.Controls.Add(Me.optIndividual)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(402, 35)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(195, 31)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        '
        'optLotacao
        '
        Me.optLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.optLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLotacao.Location = New System.Drawing.Point(112, 10)
        Me.optLotacao.Name = "optLotacao"
        Me.optLotacao.Size = New System.Drawing.Size(76, 18)
        Me.optLotacao.TabIndex = 3
        Me.optLotacao.TabStop = True
        Me.optLotacao.Text = "Lo&tação"
        Me.optLotacao.UseVisualStyleBackColor = False
        '
        'optIndividual
        '
        Me.optIndividual.BackColor = System.Drawing.SystemColors.Control
        Me.optIndividual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIndividual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIndividual.Location = New System.Drawing.Point(17, 10)
        Me.optIndividual.Name = "optIndividual"
        Me.optIndividual.Size = New System.Drawing.Size(89, 18)
        Me.optIndividual.TabIndex = 2
        Me.optIndividual.TabStop = True
        Me.optIndividual.Text = "&Individual"
        Me.optIndividual.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.mskAvos13s)
        Me.Frame1.Controls.Add(Me.mskDtParcela)
        Me.Frame1.Controls.Add(Me.chkinPagaMedia13s)
        Me.Frame1.Controls.Add(Me.chkPagarMesesPerdidos)
        Me.Frame1.Controls.Add(Me.mskNrMesProjetado)
        Me.Frame1.Controls.Add(Me.optPercentual)
        Me.Frame1.Controls.Add(Me.optValor)
        Me.Frame1.Controls.Add(Me.txtValorPercentual)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(10, 173)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(254, 123)
        Me.Frame1.TabIndex = 16
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Parcela"
        '
        'mskAvos13s
        '
        Me.mskAvos13s.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskAvos13s.Caption = "Avos 13º Salário até Mês Limite:"
        Me.mskAvos13s.ConsiderNullAsZero = False
        Me.mskAvos13s.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskAvos13s.Enabled = False
        Me.mskAvos13s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAvos13s.KeyPreview = True
        Me.mskAvos13s.Location = New System.Drawing.Point(62, 58)
        Me.mskAvos13s.Mask = "#0"
        Me.mskAvos13s.Name = "mskAvos13s"
        Me.mskAvos13s.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.mskAvos13s.Size = New System.Drawing.Size(181, 20)
        Me.mskAvos13s.TabIndex = 18
        '
        'mskDtParcela
        '
        Me.mskDtParcela.Caption = "Mês/Ano:"
        Me.mskDtParcela.ConsiderNullAsZero = False
        Me.mskDtParcela.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtParcela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtParcela.HelpButton = True
        Me.mskDtParcela.KeyPreview = True
        Me.mskDtParcela.Location = New System.Drawing.Point(104, 14)
        Me.mskDtParcela.Mask = "MM/YYYY"
        Me.mskDtParcela.Name = "mskDtParcela"
        Me.mskDtParcela.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.mskDtParcela.Size = New System.Drawing.Size(140, 20)
        Me.mskDtParcela.TabIndex = 16
        Me.mskDtParcela.Version = SUControls.SUMaskButton.Ellipsis
        '
        'chkinPagaMedia13s
        '
        Me.chkinPagaMedia13s.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPagaMedia13s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPagaMedia13s.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPagaMedia13s.Location = New System.Drawing.Point(152, 102)
        Me.chkinPagaMedia13s.Name = "chkinPagaMedia13s"
        Me.chkinPagaMedia13s.Size = New System.Drawing.Size(101, 18)
        Me.chkinPagaMedia13s.TabIndex = 23
        Me.chkinPagaMedia13s.Text = "Pagar &Média"
        Me.chkinPagaMedia13s.UseVisualStyleBackColor = False
        '
        'chkPagarMesesPerdidos
        '
        Me.chkPagarMesesPerdidos.BackColor = System.Drawing.SystemColors.Control
        Me.chkPagarMesesPerdidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPagarMesesPerdidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPagarMesesPerdidos.Location = New System.Drawing.Point(10, 103)
        Me.chkPagarMesesPerdidos.Name = "chkPagarMesesPerdidos"
        Me.chkPagarMesesPerdidos.Size = New System.Drawing.Size(145, 18)
        Me.chkPagarMesesPerdidos.TabIndex = 22
        Me.chkPagarMesesPerdidos.Text = "Pagar &Avos Perdidos"
        Me.chkPagarMesesPerdidos.UseVisualStyleBackColor = False
        '
        'mskNrMesProjetado
        '
        Me.mskNrMesProjetado.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskNrMesProjetado.Caption = "Mês Limite para Cálculo dos Avos:"
        Me.mskNrMesProjetado.ConsiderNullAsZero = False
        Me.mskNrMesProjetado.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrMesProjetado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrMesProjetado.KeyPreview = True
        Me.mskNrMesProjetado.Location = New System.Drawing.Point(50, 36)
        Me.mskNrMesProjetado.Mask = "#0"
        Me.mskNrMesProjetado.Name = "mskNrMesProjetado"
        Me.mskNrMesProjetado.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.mskNrMesProjetado.Size = New System.Drawing.Size(193, 20)
        Me.mskNrMesProjetado.TabIndex = 17
        '
        'optPercentual
        '
        Me.optPercentual.BackColor = System.Drawing.SystemColors.Control
        Me.optPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPercentual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPercentual.Location = New System.Drawing.Point(70, 82)
        Me.optPercentual.Name = "optPercentual"
        Me.optPercentual.Size = New System.Drawing.Size(81, 18)
        Me.optPercentual.TabIndex = 20
        Me.optPercentual.TabStop = True
        Me.optPercentual.Text = "&Percentual"
        Me.optPercentual.UseVisualStyleBackColor = False
        '
        'optValor
        '
        Me.optValor.BackColor = System.Drawing.SystemColors.Control
        Me.optValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optValor.Location = New System.Drawing.Point(10, 82)
        Me.optValor.Name = "optValor"
        Me.optValor.Size = New System.Drawing.Size(57, 18)
        Me.optValor.TabIndex = 19
        Me.optValor.TabStop = True
        Me.optValor.Text = "&Valor"
        Me.optValor.UseVisualStyleBackColor = False
        '
        'txtValorPercentual
        '
        Me.txtValorPercentual.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.txtValorPercentual.ConsiderNullAsZero = False
        Me.txtValorPercentual.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtValorPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorPercentual.KeyPreview = True
        Me.txtValorPercentual.Location = New System.Drawing.Point(154, 80)
        Me.txtValorPercentual.Mask = "0"
        Me.txtValorPercentual.Name = "txtValorPercentual"
        Me.txtValorPercentual.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.txtValorPercentual.Size = New System.Drawing.Size(88, 20)
        Me.txtValorPercentual.TabIndex = 21
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(609, 39)
        Me.sbbButtonBar.TabIndex = 42
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(9, 129)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(120, 13)
        Me.Label14.TabIndex = 43
        Me.Label14.Text = "Tipo de Programação:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(-15, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, 13)
        Me.Label4.TabIndex = 45
        Me.Label4.Text = "Tipo de Parcela:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmIndividual
        '
        Me.frmIndividual.BackColor = System.Drawing.SystemColors.Control
        Me.frmIndividual.Controls.Add(Me.txtCdMatricula)
        Me.frmIndividual.Controls.Add(Me.txtNmFuncionario)
        Me.frmIndividual.Controls.Add(Me.mskSqContrato)
        Me.frmIndividual.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.frmIndividual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmIndividual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmIndividual.Location = New System.Drawing.Point(9, 117)
        Me.frmIndividual.Name = "frmIndividual"
        Me.frmIndividual.Size = New System.Drawing.Size(588, 57)
        Me.frmIndividual.TabIndex = 11
        Me.frmIndividual.TabStop = False
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(61, 33)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 12
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(69, 12)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(434, 20)
        Me.txtNmFuncionario.TabIndex = 11
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(228, 33)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.mskSqContrato.Size = New System.Drawing.Size(75, 20)
        Me.mskSqContrato.TabIndex = 13
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(308, 33)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 39
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'frmProgramacao13Salario
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(609, 328)
        Me.Controls.Add(Me.frmIndividual)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.msknrMesAniversario)
        Me.Controls.Add(Me.cboParcela)
        Me.Controls.Add(Me.chkInPagaFolhaMes)
        Me.Controls.Add(Me.chkAniversariantes)
        Me.Controls.Add(Me.mskDtPagamento)
        Me.Controls.Add(Me.chkInPagaAdtoAnterior)
        Me.Controls.Add(Me.optinDeduzValor13sAnt)
        Me.Controls.Add(Me.optinDeduzPerc13sAnt)
        Me.Controls.Add(Me.optinDescValor13sAnt)
        Me.Controls.Add(Me.optInDescPerc13sAnt)
        Me.Controls.Add(Me.mskDtPeriodo)
        Me.Controls.Add(Me.frmSaldo)
        Me.Controls.Add(Me.cboTp13Salario)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label4)
        Me.HelpContextID = 99830
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(337, 271)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmProgramacao13Salario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Programação das Parcelas do 13º Salário"
        CType(Me.msknrMesAniversario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPagamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmSaldo.ResumeLayout(False)
        CType(Me.txtVlCalculado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtParcelaAnt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPcMediaAnterior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlMediaAnterior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlAnterior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPcAnterior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTp13SalarioAnt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskAvos13s, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtParcela, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrMesProjetado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorPercentual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmIndividual.ResumeLayout(False)
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents msknrMesAniversario As SUControls.SUMask
    Public WithEvents cboParcela As SUControls.SUComboBox
    Public WithEvents chkInPagaFolhaMes As SUControls.SUCheckBox
    Public WithEvents chkAniversariantes As SUControls.SUCheckBox
    Public WithEvents mskDtPagamento As SUControls.SUMask
    Public WithEvents chkInPagaAdtoAnterior As SUControls.SUCheckBox
    Public WithEvents optinDeduzValor13sAnt As SUControls.SUOptionButton
    Public WithEvents optinDeduzPerc13sAnt As SUControls.SUOptionButton
    Public WithEvents optinDescValor13sAnt As SUControls.SUOptionButton
    Public WithEvents optInDescPerc13sAnt As SUControls.SUOptionButton
    Public WithEvents mskDtPeriodo As SUControls.SUMask
    Public WithEvents frmSaldo As SUControls.SUFrame
    Public WithEvents txtVlCalculado As SUControls.SUMask
    Public WithEvents mskDtParcelaAnt As SUControls.SUMask
    Public WithEvents txtPcMediaAnterior As SUControls.SUMask
    Public WithEvents txtVlMediaAnterior As SUControls.SUMask
    Public WithEvents txtVlAnterior As SUControls.SUMask
    Public WithEvents txtPcAnterior As SUControls.SUMask
    Public WithEvents txtTp13SalarioAnt As SUControls.SUMask
    Public WithEvents lblInParcela As SUControls.SULabel
    Public WithEvents cboTp13Salario As SUControls.SUComboBox
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents optLotacao As SUControls.SUOptionButton
    Public WithEvents optIndividual As SUControls.SUOptionButton
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskAvos13s As SUControls.SUMask
    Public WithEvents mskDtParcela As SUControls.SUMask
    Public WithEvents chkinPagaMedia13s As SUControls.SUCheckBox
    Public WithEvents chkPagarMesesPerdidos As SUControls.SUCheckBox
    Public WithEvents mskNrMesProjetado As SUControls.SUMask
    Public WithEvents optPercentual As SUControls.SUOptionButton
    Public WithEvents optValor As SUControls.SUOptionButton
    Public WithEvents txtValorPercentual As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label14 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents frmIndividual As SUControls.SUFrame
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
End Class

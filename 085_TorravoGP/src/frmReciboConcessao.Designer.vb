<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReciboConcessao
    Inherits frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReciboConcessao))
        Me.chkinTransitarIntegMesInicio = New SUControls.SUCheckBox()
        Me.chkInPagtoFeriasDobro = New SUControls.SUCheckBox()
        Me.chkinPgtoVerbasFerias = New SUControls.SUCheckBox()
        Me.SSFrame1 = New SUControls.SUFrame()
        Me.chkInPgtoSalarioMesFerias = New SUControls.SUCheckBox()
        Me.chkInVerbasProcesso20 = New SUControls.SUCheckBox()
        Me.optTransitaVerbasInicio = New SUControls.SUOptionButton()
        Me.chkInPgto13Salario = New SUControls.SUCheckBox()
        Me.optTransitaVerbasPgto = New SUControls.SUOptionButton()
        Me.chkInVerbasProcesso38 = New SUControls.SUCheckBox()
        Me.txtVlPerc13Salario = New SUControls.SUMask()
        Me.frmColetivas = New SUControls.SUFrame()
        Me.chkFecharPeriodo = New SUControls.SUCheckBox()
        Me.mskDtAfastamento = New SUControls.SUMask()
        Me.mskDtFechamento = New SUControls.SUMask()
        Me.cboTpProgramacao = New SUControls.SUComboBox()
        Me.chkPgtoAdiantamento = New SUControls.SUCheckBox()
        Me.chkInPagtoFolha = New SUControls.SUCheckBox()
        Me.cboinAlterado = New SUControls.SUComboBox()
        Me.chkinPagaAdtoAnalitico = New SUControls.SUCheckBox()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.chkinMediaAbonoSeparado = New SUControls.SUCheckBox()
        Me.chkinPagarComoAdto = New SUControls.SUCheckBox()
        Me.chkinMediaProporcional = New SUControls.SUCheckBox()
        Me.chkinFeriasProporcional = New SUControls.SUCheckBox()
        Me.chkinPgtoMediaAbono = New SUControls.SUCheckBox()
        Me.chkInFechaPeriodo = New SUControls.SUCheckBox()
        Me.txtVlPercTercoMedia = New SUControls.SUMask()
        Me.txtVlPercTercoAbono = New SUControls.SUMask()
        Me.txtVlPercTercoFerias = New SUControls.SUMask()
        Me.chkInPgtoAbono = New SUControls.SUCheckBox()
        Me.chkInPgtoFerias = New SUControls.SUCheckBox()
        Me.chkInPgtoMediaFerias = New SUControls.SUCheckBox()
        Me.cmdAtoLegal = New SUControls.SUFocusButton()
        Me.Label1 = New SUControls.SULabel()
        Me.locTudoDesabilitado = New SUControls.SULabel()
        Me.lblinAlterado = New SUControls.SULabel()
        Me.SSFrame1.SuspendLayout()
        CType(Me.txtVlPerc13Salario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmColetivas.SuspendLayout()
        CType(Me.mskDtAfastamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFechamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlPercTercoMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlPercTercoAbono, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlPercTercoFerias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkinTransitarIntegMesInicio
        '
        Me.chkinTransitarIntegMesInicio.BackColor = System.Drawing.SystemColors.Control
        Me.chkinTransitarIntegMesInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinTransitarIntegMesInicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinTransitarIntegMesInicio.Location = New System.Drawing.Point(8, 130)
        Me.chkinTransitarIntegMesInicio.Name = "chkinTransitarIntegMesInicio"
        Me.chkinTransitarIntegMesInicio.Size = New System.Drawing.Size(299, 18)
        Me.chkinTransitarIntegMesInicio.TabIndex = 7
        Me.chkinTransitarIntegMesInicio.Text = "Transitar Verbas de Férias Integral no Mês de Início  (&Y):"
        Me.chkinTransitarIntegMesInicio.UseVisualStyleBackColor = False
        '
        'chkInPagtoFeriasDobro
        '
        Me.chkInPagtoFeriasDobro.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPagtoFeriasDobro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPagtoFeriasDobro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPagtoFeriasDobro.Location = New System.Drawing.Point(309, 66)
        Me.chkInPagtoFeriasDobro.Name = "chkInPagtoFeriasDobro"
        Me.chkInPagtoFeriasDobro.Size = New System.Drawing.Size(147, 18)
        Me.chkInPagtoFeriasDobro.TabIndex = 15
        Me.chkInPagtoFeriasDobro.Text = "Paga Férias em Dobro (&4)"
        Me.chkInPagtoFeriasDobro.UseVisualStyleBackColor = False
        '
        'chkinPgtoVerbasFerias
        '
        Me.chkinPgtoVerbasFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPgtoVerbasFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPgtoVerbasFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPgtoVerbasFerias.Location = New System.Drawing.Point(8, 112)
        Me.chkinPgtoVerbasFerias.Name = "chkinPgtoVerbasFerias"
        Me.chkinPgtoVerbasFerias.Size = New System.Drawing.Size(367, 18)
        Me.chkinPgtoVerbasFerias.TabIndex = 6
        Me.chkinPgtoVerbasFerias.Text = "Pagar Verbas de Férias Integral no Recibo e Proporcional na Folha (&k)"
        Me.chkinPgtoVerbasFerias.UseVisualStyleBackColor = False
        '
        'SSFrame1
        '
        Me.SSFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.SSFrame1.Controls.Add(Me.chkInPgtoSalarioMesFerias)
        Me.SSFrame1.Controls.Add(Me.chkInVerbasProcesso20)
        Me.SSFrame1.Controls.Add(Me.optTransitaVerbasInicio)
        Me.SSFrame1.Controls.Add(Me.chkInPgto13Salario)
        Me.SSFrame1.Controls.Add(Me.optTransitaVerbasPgto)
        Me.SSFrame1.Controls.Add(Me.chkInVerbasProcesso38)
        Me.SSFrame1.Controls.Add(Me.txtVlPerc13Salario)
        Me.SSFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SSFrame1.Location = New System.Drawing.Point(4, 222)
        Me.SSFrame1.Name = "SSFrame1"
        Me.SSFrame1.Size = New System.Drawing.Size(431, 129)
        Me.SSFrame1.TabIndex = 16
        Me.SSFrame1.TabStop = False
        '
        'chkInPgtoSalarioMesFerias
        '
        Me.chkInPgtoSalarioMesFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPgtoSalarioMesFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPgtoSalarioMesFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPgtoSalarioMesFerias.Location = New System.Drawing.Point(2, 47)
        Me.chkInPgtoSalarioMesFerias.Name = "chkInPgtoSalarioMesFerias"
        Me.chkInPgtoSalarioMesFerias.Size = New System.Drawing.Size(149, 19)
        Me.chkInPgtoSalarioMesFerias.TabIndex = 18
        Me.chkInPgtoSalarioMesFerias.Text = "&Vencimento do Mês"
        Me.chkInPgtoSalarioMesFerias.UseVisualStyleBackColor = False
        '
        'chkInVerbasProcesso20
        '
        Me.chkInVerbasProcesso20.BackColor = System.Drawing.SystemColors.Control
        Me.chkInVerbasProcesso20.Checked = True
        Me.chkInVerbasProcesso20.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInVerbasProcesso20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInVerbasProcesso20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInVerbasProcesso20.Location = New System.Drawing.Point(2, 85)
        Me.chkInVerbasProcesso20.Name = "chkInVerbasProcesso20"
        Me.chkInVerbasProcesso20.Size = New System.Drawing.Size(401, 18)
        Me.chkInVerbasProcesso20.TabIndex = 21
        Me.chkInVerbasProcesso20.Text = "Não pagar no Recibo de Férias as Verbas com Tipo de Processo &20"
        Me.chkInVerbasProcesso20.UseVisualStyleBackColor = False
        '
        'optTransitaVerbasInicio
        '
        Me.optTransitaVerbasInicio.BackColor = System.Drawing.SystemColors.Control
        Me.optTransitaVerbasInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTransitaVerbasInicio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTransitaVerbasInicio.Location = New System.Drawing.Point(2, 64)
        Me.optTransitaVerbasInicio.Name = "optTransitaVerbasInicio"
        Me.optTransitaVerbasInicio.Size = New System.Drawing.Size(191, 19)
        Me.optTransitaVerbasInicio.TabIndex = 19
        Me.optTransitaVerbasInicio.TabStop = True
        Me.optTransitaVerbasInicio.Text = "&Transita Verbas na Data de Início"
        Me.optTransitaVerbasInicio.UseVisualStyleBackColor = False
        '
        'chkInPgto13Salario
        '
        Me.chkInPgto13Salario.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPgto13Salario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPgto13Salario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPgto13Salario.Location = New System.Drawing.Point(3, 11)
        Me.chkInPgto13Salario.Name = "chkInPgto13Salario"
        Me.chkInPgto13Salario.Size = New System.Drawing.Size(287, 18)
        Me.chkInPgto13Salario.TabIndex = 16
        Me.chkInPgto13Salario.Text = "A&diantamento do 13º Salário"
        Me.chkInPgto13Salario.UseVisualStyleBackColor = False
        '
        'optTransitaVerbasPgto
        '
        Me.optTransitaVerbasPgto.BackColor = System.Drawing.SystemColors.Control
        Me.optTransitaVerbasPgto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTransitaVerbasPgto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTransitaVerbasPgto.Location = New System.Drawing.Point(194, 63)
        Me.optTransitaVerbasPgto.Name = "optTransitaVerbasPgto"
        Me.optTransitaVerbasPgto.Size = New System.Drawing.Size(231, 19)
        Me.optTransitaVerbasPgto.TabIndex = 20
        Me.optTransitaVerbasPgto.TabStop = True
        Me.optTransitaVerbasPgto.Text = "Tra&nsita Verbas na Data da &Folha"
        Me.optTransitaVerbasPgto.UseVisualStyleBackColor = False
        '
        'chkInVerbasProcesso38
        '
        Me.chkInVerbasProcesso38.BackColor = System.Drawing.SystemColors.Control
        Me.chkInVerbasProcesso38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInVerbasProcesso38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInVerbasProcesso38.Location = New System.Drawing.Point(2, 103)
        Me.chkInVerbasProcesso38.Name = "chkInVerbasProcesso38"
        Me.chkInVerbasProcesso38.Size = New System.Drawing.Size(401, 18)
        Me.chkInVerbasProcesso38.TabIndex = 22
        Me.chkInVerbasProcesso38.Text = "Não pagar junto no Mês/Ano da Folha as Verbas com Tipo de Processo &38"
        Me.chkInVerbasProcesso38.UseVisualStyleBackColor = False
        '
        'txtVlPerc13Salario
        '
        Me.txtVlPerc13Salario.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtVlPerc13Salario.Caption = "Percentual do Adiantamento do 13º Salário:"
        Me.txtVlPerc13Salario.ConsiderNullAsZero = False
        Me.txtVlPerc13Salario.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtVlPerc13Salario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlPerc13Salario.KeyPreview = True
        Me.txtVlPerc13Salario.Location = New System.Drawing.Point(16, 29)
        Me.txtVlPerc13Salario.Mask = "##0,000000"
        Me.txtVlPerc13Salario.Name = "txtVlPerc13Salario"
        Me.txtVlPerc13Salario.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtVlPerc13Salario.Size = New System.Drawing.Size(287, 20)
        Me.txtVlPerc13Salario.TabIndex = 17
        '
        'frmColetivas
        '
        Me.frmColetivas.BackColor = System.Drawing.SystemColors.Control
        Me.frmColetivas.Controls.Add(Me.chkFecharPeriodo)
        Me.frmColetivas.Controls.Add(Me.mskDtAfastamento)
        Me.frmColetivas.Controls.Add(Me.mskDtFechamento)
        Me.frmColetivas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmColetivas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmColetivas.Location = New System.Drawing.Point(4, 361)
        Me.frmColetivas.Name = "frmColetivas"
        Me.frmColetivas.Size = New System.Drawing.Size(429, 99)
        Me.frmColetivas.TabIndex = 27
        Me.frmColetivas.TabStop = False
        Me.frmColetivas.Text = "Férias Coletivas"
        '
        'chkFecharPeriodo
        '
        Me.chkFecharPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.chkFecharPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFecharPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFecharPeriodo.Location = New System.Drawing.Point(2, 20)
        Me.chkFecharPeriodo.Name = "chkFecharPeriodo"
        Me.chkFecharPeriodo.Size = New System.Drawing.Size(387, 18)
        Me.chkFecharPeriodo.TabIndex = 27
        Me.chkFecharPeriodo.Text = "&Fechar Período  Aberto com término após da Data de Fechamento "
        Me.chkFecharPeriodo.UseVisualStyleBackColor = False
        '
        'mskDtAfastamento
        '
        Me.mskDtAfastamento.Caption = "Conceder Férias para Afastamento até:"
        Me.mskDtAfastamento.ConsiderNullAsZero = False
        Me.mskDtAfastamento.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAfastamento.KeyPreview = True
        Me.mskDtAfastamento.Location = New System.Drawing.Point(20, 68)
        Me.mskDtAfastamento.Mask = "DD/MM/YYYY"
        Me.mskDtAfastamento.Name = "mskDtAfastamento"
        Me.mskDtAfastamento.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtAfastamento.Size = New System.Drawing.Size(267, 20)
        Me.mskDtAfastamento.TabIndex = 29
        '
        'mskDtFechamento
        '
        Me.mskDtFechamento.Caption = "Data de Fechamento:"
        Me.mskDtFechamento.ConsiderNullAsZero = False
        Me.mskDtFechamento.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtFechamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFechamento.KeyPreview = True
        Me.mskDtFechamento.Location = New System.Drawing.Point(100, 44)
        Me.mskDtFechamento.Mask = "DD/MM/YYYY"
        Me.mskDtFechamento.Name = "mskDtFechamento"
        Me.mskDtFechamento.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtFechamento.Size = New System.Drawing.Size(187, 20)
        Me.mskDtFechamento.TabIndex = 28
        '
        'cboTpProgramacao
        '
        Me.cboTpProgramacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpProgramacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpProgramacao.Location = New System.Drawing.Point(120, 18)
        Me.cboTpProgramacao.Name = "cboTpProgramacao"
        Me.cboTpProgramacao.Size = New System.Drawing.Size(115, 21)
        Me.cboTpProgramacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTpProgramacao.TabIndex = 1
        '
        'chkPgtoAdiantamento
        '
        Me.chkPgtoAdiantamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkPgtoAdiantamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPgtoAdiantamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPgtoAdiantamento.Location = New System.Drawing.Point(8, 2)
        Me.chkPgtoAdiantamento.Name = "chkPgtoAdiantamento"
        Me.chkPgtoAdiantamento.Size = New System.Drawing.Size(387, 18)
        Me.chkPgtoAdiantamento.TabIndex = 0
        Me.chkPgtoAdiantamento.Text = "Pagar dias de Férias como &Adiantamento de Salário pelo Líquido da Folha"
        Me.chkPgtoAdiantamento.UseVisualStyleBackColor = False
        '
        'chkInPagtoFolha
        '
        Me.chkInPagtoFolha.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPagtoFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPagtoFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPagtoFolha.Location = New System.Drawing.Point(8, 92)
        Me.chkInPagtoFolha.Name = "chkInPagtoFolha"
        Me.chkInPagtoFolha.Size = New System.Drawing.Size(173, 18)
        Me.chkInPagtoFolha.TabIndex = 5
        Me.chkInPagtoFolha.Text = "Pagamento &Junto na Folha"
        Me.chkInPagtoFolha.UseVisualStyleBackColor = False
        '
        'cboinAlterado
        '
        Me.cboinAlterado.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboinAlterado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboinAlterado.Location = New System.Drawing.Point(427, 89)
        Me.cboinAlterado.Name = "cboinAlterado"
        Me.cboinAlterado.Size = New System.Drawing.Size(83, 21)
        Me.cboinAlterado.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboinAlterado.TabIndex = 31
        Me.cboinAlterado.Visible = False
        '
        'chkinPagaAdtoAnalitico
        '
        Me.chkinPagaAdtoAnalitico.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPagaAdtoAnalitico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPagaAdtoAnalitico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPagaAdtoAnalitico.Location = New System.Drawing.Point(8, 74)
        Me.chkinPagaAdtoAnalitico.Name = "chkinPagaAdtoAnalitico"
        Me.chkinPagaAdtoAnalitico.Size = New System.Drawing.Size(241, 18)
        Me.chkinPagaAdtoAnalitico.TabIndex = 4
        Me.chkinPagaAdtoAnalitico.Text = "Pagar Adiantamento com Verbas Ana&líticas"
        Me.chkinPagaAdtoAnalitico.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(440, 422)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(77, 20)
        Me.cmdOK.TabIndex = 30
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'chkinMediaAbonoSeparado
        '
        Me.chkinMediaAbonoSeparado.BackColor = System.Drawing.SystemColors.Control
        Me.chkinMediaAbonoSeparado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinMediaAbonoSeparado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinMediaAbonoSeparado.Location = New System.Drawing.Point(309, 46)
        Me.chkinMediaAbonoSeparado.Name = "chkinMediaAbonoSeparado"
        Me.chkinMediaAbonoSeparado.Size = New System.Drawing.Size(201, 18)
        Me.chkinMediaAbonoSeparado.TabIndex = 14
        Me.chkinMediaAbonoSeparado.Text = "&Média de Dias de Abono Separado"
        Me.chkinMediaAbonoSeparado.UseVisualStyleBackColor = False
        Me.chkinMediaAbonoSeparado.Visible = False
        '
        'chkinPagarComoAdto
        '
        Me.chkinPagarComoAdto.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPagarComoAdto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPagarComoAdto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPagarComoAdto.Location = New System.Drawing.Point(8, 56)
        Me.chkinPagarComoAdto.Name = "chkinPagarComoAdto"
        Me.chkinPagarComoAdto.Size = New System.Drawing.Size(213, 18)
        Me.chkinPagarComoAdto.TabIndex = 3
        Me.chkinPagarComoAdto.Text = "Pagar como &Adiantamento na Folha"
        Me.chkinPagarComoAdto.UseVisualStyleBackColor = False
        '
        'chkinMediaProporcional
        '
        Me.chkinMediaProporcional.BackColor = System.Drawing.SystemColors.Control
        Me.chkinMediaProporcional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinMediaProporcional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinMediaProporcional.Location = New System.Drawing.Point(164, 184)
        Me.chkinMediaProporcional.Name = "chkinMediaProporcional"
        Me.chkinMediaProporcional.Size = New System.Drawing.Size(151, 18)
        Me.chkinMediaProporcional.TabIndex = 12
        Me.chkinMediaProporcional.Text = "Proporcional na Fol&ha"
        Me.chkinMediaProporcional.UseVisualStyleBackColor = False
        '
        'chkinFeriasProporcional
        '
        Me.chkinFeriasProporcional.BackColor = System.Drawing.SystemColors.Control
        Me.chkinFeriasProporcional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinFeriasProporcional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinFeriasProporcional.Location = New System.Drawing.Point(164, 148)
        Me.chkinFeriasProporcional.Name = "chkinFeriasProporcional"
        Me.chkinFeriasProporcional.Size = New System.Drawing.Size(151, 18)
        Me.chkinFeriasProporcional.TabIndex = 10
        Me.chkinFeriasProporcional.Text = "&Proporcional na Folha"
        Me.chkinFeriasProporcional.UseVisualStyleBackColor = False
        '
        'chkinPgtoMediaAbono
        '
        Me.chkinPgtoMediaAbono.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPgtoMediaAbono.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPgtoMediaAbono.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPgtoMediaAbono.Location = New System.Drawing.Point(8, 202)
        Me.chkinPgtoMediaAbono.Name = "chkinPgtoMediaAbono"
        Me.chkinPgtoMediaAbono.Size = New System.Drawing.Size(307, 18)
        Me.chkinPgtoMediaAbono.TabIndex = 13
        Me.chkinPgtoMediaAbono.Text = "&Considerar Dias de Férias + Abono no Complemento"
        Me.chkinPgtoMediaAbono.UseVisualStyleBackColor = False
        '
        'chkInFechaPeriodo
        '
        Me.chkInFechaPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.chkInFechaPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInFechaPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInFechaPeriodo.Location = New System.Drawing.Point(8, 40)
        Me.chkInFechaPeriodo.Name = "chkInFechaPeriodo"
        Me.chkInFechaPeriodo.Size = New System.Drawing.Size(267, 18)
        Me.chkInFechaPeriodo.TabIndex = 2
        Me.chkInFechaPeriodo.Text = "&Ignorar o  Cálculo e Fechar o Período Aquisitivo"
        Me.chkInFechaPeriodo.UseVisualStyleBackColor = False
        '
        'txtVlPercTercoMedia
        '
        Me.txtVlPercTercoMedia.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtVlPercTercoMedia.Caption = "Percentual da Média (1/3):"
        Me.txtVlPercTercoMedia.ConsiderNullAsZero = False
        Me.txtVlPercTercoMedia.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtVlPercTercoMedia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlPercTercoMedia.KeyPreview = True
        Me.txtVlPercTercoMedia.Location = New System.Drawing.Point(312, 184)
        Me.txtVlPercTercoMedia.Mask = "##0,000000"
        Me.txtVlPercTercoMedia.Name = "txtVlPercTercoMedia"
        Me.txtVlPercTercoMedia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtVlPercTercoMedia.Size = New System.Drawing.Size(202, 20)
        Me.txtVlPercTercoMedia.TabIndex = 25
        '
        'txtVlPercTercoAbono
        '
        Me.txtVlPercTercoAbono.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtVlPercTercoAbono.Caption = "Percentual de Abono (1/3):"
        Me.txtVlPercTercoAbono.ConsiderNullAsZero = False
        Me.txtVlPercTercoAbono.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtVlPercTercoAbono.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlPercTercoAbono.KeyPreview = True
        Me.txtVlPercTercoAbono.Location = New System.Drawing.Point(308, 164)
        Me.txtVlPercTercoAbono.Mask = "##0,000000"
        Me.txtVlPercTercoAbono.Name = "txtVlPercTercoAbono"
        Me.txtVlPercTercoAbono.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtVlPercTercoAbono.Size = New System.Drawing.Size(206, 20)
        Me.txtVlPercTercoAbono.TabIndex = 24
        '
        'txtVlPercTercoFerias
        '
        Me.txtVlPercTercoFerias.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtVlPercTercoFerias.Caption = "Percentual de Férias (1/3):"
        Me.txtVlPercTercoFerias.ConsiderNullAsZero = False
        Me.txtVlPercTercoFerias.DataType = SUControls.SUMaskDataType.Numeric
        Me.txtVlPercTercoFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlPercTercoFerias.KeyPreview = True
        Me.txtVlPercTercoFerias.Location = New System.Drawing.Point(312, 144)
        Me.txtVlPercTercoFerias.Mask = "##0,000000"
        Me.txtVlPercTercoFerias.Name = "txtVlPercTercoFerias"
        Me.txtVlPercTercoFerias.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtVlPercTercoFerias.Size = New System.Drawing.Size(202, 20)
        Me.txtVlPercTercoFerias.TabIndex = 23
        '
        'chkInPgtoAbono
        '
        Me.chkInPgtoAbono.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPgtoAbono.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPgtoAbono.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPgtoAbono.Location = New System.Drawing.Point(8, 166)
        Me.chkInPgtoAbono.Name = "chkInPgtoAbono"
        Me.chkInPgtoAbono.Size = New System.Drawing.Size(135, 18)
        Me.chkInPgtoAbono.TabIndex = 9
        Me.chkInPgtoAbono.Text = "A&bono Pecuniário"
        Me.chkInPgtoAbono.UseVisualStyleBackColor = False
        '
        'chkInPgtoFerias
        '
        Me.chkInPgtoFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPgtoFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPgtoFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPgtoFerias.Location = New System.Drawing.Point(8, 148)
        Me.chkInPgtoFerias.Name = "chkInPgtoFerias"
        Me.chkInPgtoFerias.Size = New System.Drawing.Size(71, 18)
        Me.chkInPgtoFerias.TabIndex = 8
        Me.chkInPgtoFerias.Text = "Fé&rias"
        Me.chkInPgtoFerias.UseVisualStyleBackColor = False
        '
        'chkInPgtoMediaFerias
        '
        Me.chkInPgtoMediaFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPgtoMediaFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPgtoMediaFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPgtoMediaFerias.Location = New System.Drawing.Point(8, 184)
        Me.chkInPgtoMediaFerias.Name = "chkInPgtoMediaFerias"
        Me.chkInPgtoMediaFerias.Size = New System.Drawing.Size(153, 18)
        Me.chkInPgtoMediaFerias.TabIndex = 11
        Me.chkInPgtoMediaFerias.Text = "&Média de Dias de Férias"
        Me.chkInPgtoMediaFerias.UseVisualStyleBackColor = False
        '
        'cmdAtoLegal
        '
        Me.cmdAtoLegal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAtoLegal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAtoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtoLegal.Image = CType(resources.GetObject("cmdAtoLegal.Image"), System.Drawing.Image)
        Me.cmdAtoLegal.Location = New System.Drawing.Point(440, 386)
        Me.cmdAtoLegal.Name = "cmdAtoLegal"
        Me.cmdAtoLegal.Picture = CType(resources.GetObject("cmdAtoLegal.Picture"), System.Drawing.Image)
        Me.cmdAtoLegal.Size = New System.Drawing.Size(88, 31)
        Me.cmdAtoLegal.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAtoLegal.TabIndex = 26
        Me.cmdAtoLegal.Text = "Ato L&egal"
        Me.cmdAtoLegal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAtoLegal.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(4, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(115, 17)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Tipo de Programação:"
        '
        'locTudoDesabilitado
        '
        Me.locTudoDesabilitado.BackColor = System.Drawing.SystemColors.Control
        Me.locTudoDesabilitado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.locTudoDesabilitado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.locTudoDesabilitado.Location = New System.Drawing.Point(56, 448)
        Me.locTudoDesabilitado.Name = "locTudoDesabilitado"
        Me.locTudoDesabilitado.Size = New System.Drawing.Size(105, 25)
        Me.locTudoDesabilitado.TabIndex = 33
        Me.locTudoDesabilitado.Text = "0"
        '
        'lblinAlterado
        '
        Me.lblinAlterado.BackColor = System.Drawing.SystemColors.Control
        Me.lblinAlterado.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblinAlterado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinAlterado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblinAlterado.Location = New System.Drawing.Point(344, 184)
        Me.lblinAlterado.Name = "lblinAlterado"
        Me.lblinAlterado.Size = New System.Drawing.Size(79, 17)
        Me.lblinAlterado.TabIndex = 32
        Me.lblinAlterado.Visible = False
        '
        'frmReciboConcessao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(532, 468)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkinTransitarIntegMesInicio)
        Me.Controls.Add(Me.chkInPagtoFeriasDobro)
        Me.Controls.Add(Me.chkinPgtoVerbasFerias)
        Me.Controls.Add(Me.SSFrame1)
        Me.Controls.Add(Me.frmColetivas)
        Me.Controls.Add(Me.cboTpProgramacao)
        Me.Controls.Add(Me.chkPgtoAdiantamento)
        Me.Controls.Add(Me.chkInPagtoFolha)
        Me.Controls.Add(Me.cboinAlterado)
        Me.Controls.Add(Me.chkinPagaAdtoAnalitico)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.chkinMediaAbonoSeparado)
        Me.Controls.Add(Me.chkinPagarComoAdto)
        Me.Controls.Add(Me.chkinMediaProporcional)
        Me.Controls.Add(Me.chkinFeriasProporcional)
        Me.Controls.Add(Me.chkinPgtoMediaAbono)
        Me.Controls.Add(Me.chkInFechaPeriodo)
        Me.Controls.Add(Me.txtVlPercTercoMedia)
        Me.Controls.Add(Me.txtVlPercTercoAbono)
        Me.Controls.Add(Me.txtVlPercTercoFerias)
        Me.Controls.Add(Me.chkInPgtoAbono)
        Me.Controls.Add(Me.chkInPgtoFerias)
        Me.Controls.Add(Me.chkInPgtoMediaFerias)
        Me.Controls.Add(Me.cmdAtoLegal)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.locTudoDesabilitado)
        Me.Controls.Add(Me.lblinAlterado)
        Me.HelpContextID = 111497
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(261, 123)
        Me.MaxButton = False
        Me.Name = "frmReciboConcessao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Programação de Férias"
        Me.SSFrame1.ResumeLayout(False)
        CType(Me.txtVlPerc13Salario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmColetivas.ResumeLayout(False)
        CType(Me.mskDtAfastamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFechamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlPercTercoMedia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlPercTercoAbono, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlPercTercoFerias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Public WithEvents chkinTransitarIntegMesInicio As SUControls.SUCheckBox
    Public WithEvents chkInPagtoFeriasDobro As SUControls.SUCheckBox
    Public WithEvents chkinPgtoVerbasFerias As SUControls.SUCheckBox
    Public WithEvents SSFrame1 As SUControls.SUFrame
    Public WithEvents chkInPgtoSalarioMesFerias As SUControls.SUCheckBox
    Public WithEvents chkInVerbasProcesso20 As SUControls.SUCheckBox
    Public WithEvents optTransitaVerbasInicio As SUControls.SUOptionButton
    Public WithEvents chkInPgto13Salario As SUControls.SUCheckBox
    Public WithEvents optTransitaVerbasPgto As SUControls.SUOptionButton
    Public WithEvents chkInVerbasProcesso38 As SUControls.SUCheckBox
    Public WithEvents txtVlPerc13Salario As SUControls.SUMask
    Public WithEvents frmColetivas As SUControls.SUFrame
    Public WithEvents chkFecharPeriodo As SUControls.SUCheckBox
    Public WithEvents mskDtAfastamento As SUControls.SUMask
    Public WithEvents mskDtFechamento As SUControls.SUMask
    Public WithEvents cboTpProgramacao As SUControls.SUComboBox
    Public WithEvents chkPgtoAdiantamento As SUControls.SUCheckBox
    Public WithEvents chkInPagtoFolha As SUControls.SUCheckBox
    Public WithEvents cboinAlterado As SUControls.SUComboBox
    Public WithEvents chkinPagaAdtoAnalitico As SUControls.SUCheckBox
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents chkinMediaAbonoSeparado As SUControls.SUCheckBox
    Public WithEvents chkinPagarComoAdto As SUControls.SUCheckBox
    Public WithEvents chkinMediaProporcional As SUControls.SUCheckBox
    Public WithEvents chkinFeriasProporcional As SUControls.SUCheckBox
    Public WithEvents chkinPgtoMediaAbono As SUControls.SUCheckBox
    Public WithEvents chkInFechaPeriodo As SUControls.SUCheckBox
    Public WithEvents txtVlPercTercoMedia As SUControls.SUMask
    Public WithEvents txtVlPercTercoAbono As SUControls.SUMask
    Public WithEvents txtVlPercTercoFerias As SUControls.SUMask
    Public WithEvents chkInPgtoAbono As SUControls.SUCheckBox
    Public WithEvents chkInPgtoFerias As SUControls.SUCheckBox
    Public WithEvents chkInPgtoMediaFerias As SUControls.SUCheckBox
    Public WithEvents cmdAtoLegal As SUControls.SUFocusButton
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents locTudoDesabilitado As SUControls.SULabel
    Public WithEvents lblinAlterado As SUControls.SULabel
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmImprimeCheque
    Inherits frmBase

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

    'Required by the Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'NOTE: The following procedure is required by the Form Designer
    'It can be modified using the Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImprimeCheque))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.txtCaracterExtenso = New SUControls.SUMask()
        Me.txtCaracterValor = New SUControls.SUMask()
        Me.mskDataPagamentoAte = New SUControls.SUMask()
        Me.cmdDataLiquidoAte = New SUControls.SUFocusButton()
        Me.chkCheque = New SUControls.SUCheckBox()
        Me.chkControleEntrega = New SUControls.SUCheckBox()
        Me.chkComparaBanco = New SUControls.SUCheckBox()
        Me.cboEmissao = New SUControls.SUComboBox()
        Me.cboModoPagamento = New SUControls.SUComboBox()
        Me.chkAtualiza = New SUControls.SUCheckBox()
        Me.cmdDataLiquidoDe = New SUControls.SUFocusButton()
        Me.mskDataPagamentoDe = New SUControls.SUMask()
        Me.mskBanco = New SUControls.SUMask()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.mskDataCompetencia = New SUControls.SUMask()
        Me.optTipoImpressao_001 = New SUControls.SUOptionButton()
        Me.optTipoImpressao_000 = New SUControls.SUOptionButton()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.mskNumeroCheque = New SUControls.SUMask()
        Me.cboTipoCheque = New SUControls.SUComboBox()
        Me.fraTipoDivisao = New SUControls.SUFrame()
        Me.mskValorCheque = New SUControls.SUMask()
        Me.mskValorMinimo = New SUControls.SUMask()
        Me.mskQuantidadeCheques = New SUControls.SUMask()
        Me.optTipoDivisao_001 = New SUControls.SUOptionButton()
        Me.optTipoDivisao_000 = New SUControls.SUOptionButton()
        Me.fraTipoPagamento = New SUControls.SUFrame()
        Me.optTipoPagamento_001 = New SUControls.SUOptionButton()
        Me.optTipoPagamento_000 = New SUControls.SUOptionButton()
        Me.fraRecuperacao = New SUControls.SUFrame()
        Me.mskNrCheques = New SUControls.SUMask()
        Me.mskSequenciaInicial = New SUControls.SUMask()
        Me.txtMatriculaInicial = New SUControls.SUMask()
        Me.lblFuncionarioInicial = New SUControls.SULabel()
        Me.mskDtEmissao = New SUControls.SUMask()
        Me.mskCdRelatorio = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label8 = New SUControls.SULabel()
        Me.Label7 = New SUControls.SULabel()
        Me.Label13 = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.Label11 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.Frame1.SuspendLayout()
        CType(Me.txtCaracterExtenso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCaracterValor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataPagamentoAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataPagamentoDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumeroCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTipoDivisao.SuspendLayout()
        CType(Me.mskValorCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskValorMinimo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskQuantidadeCheques, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTipoPagamento.SuspendLayout()
        Me.fraRecuperacao.SuspendLayout()
        CType(Me.mskNrCheques, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSequenciaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMatriculaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtEmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdRelatorio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txtCaracterExtenso)
        Me.Frame1.Controls.Add(Me.txtCaracterValor)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 212)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(153, 62)
        Me.Frame1.TabIndex = 18
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Caracter de Preenchimento"
        '
        'txtCaracterExtenso
        '
        Me.txtCaracterExtenso.Alignment = SUControls.SUMaskAlignment.sutopLeft
        Me.txtCaracterExtenso.Caption = "No extenso:"
        Me.txtCaracterExtenso.ConsiderNullAsZero = False
        Me.txtCaracterExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCaracterExtenso.KeyPreview = True
        Me.txtCaracterExtenso.Location = New System.Drawing.Point(11, 38)
        Me.txtCaracterExtenso.MaxLength = 1
        Me.txtCaracterExtenso.Name = "txtCaracterExtenso"
        Me.txtCaracterExtenso.Size = New System.Drawing.Size(89, 20)
        Me.txtCaracterExtenso.TabIndex = 19
        Me.txtCaracterExtenso.Text = "*"
        '
        'txtCaracterValor
        '
        Me.txtCaracterValor.Alignment = SUControls.SUMaskAlignment.sutopLeft
        Me.txtCaracterValor.Caption = "No valor:"
        Me.txtCaracterValor.ConsiderNullAsZero = False
        Me.txtCaracterValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCaracterValor.KeyPreview = True
        Me.txtCaracterValor.Location = New System.Drawing.Point(27, 16)
        Me.txtCaracterValor.MaxLength = 1
        Me.txtCaracterValor.Name = "txtCaracterValor"
        Me.txtCaracterValor.Size = New System.Drawing.Size(73, 20)
        Me.txtCaracterValor.TabIndex = 18
        Me.txtCaracterValor.Text = "*"
        '
        'mskDataPagamentoAte
        '
        Me.mskDataPagamentoAte.ConsiderNullAsZero = False
        Me.mskDataPagamentoAte.DataType = SUControls.SUMaskDataType.sudtDate
        Me.mskDataPagamentoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPagamentoAte.HelpButton = True
        Me.mskDataPagamentoAte.KeyPreview = True
        Me.mskDataPagamentoAte.Location = New System.Drawing.Point(252, 115)
        Me.mskDataPagamentoAte.Mask = "DD/MM/YYYY"
        Me.mskDataPagamentoAte.Name = "mskDataPagamentoAte"
        Me.mskDataPagamentoAte.Scrollbars = SUControls.SUMaskScrollbars.sufxBoth
        Me.mskDataPagamentoAte.Size = New System.Drawing.Size(100, 20)
        Me.mskDataPagamentoAte.TabIndex = 8
        Me.mskDataPagamentoAte.Version = SUControls.SUMaskButton.Pesquisa
        '
        'cmdDataLiquidoAte
        '
        Me.cmdDataLiquidoAte.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDataLiquidoAte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataLiquidoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataLiquidoAte.Location = New System.Drawing.Point(352, 116)
        Me.cmdDataLiquidoAte.Name = "cmdDataLiquidoAte"
        Me.cmdDataLiquidoAte.Size = New System.Drawing.Size(17, 19)
        Me.cmdDataLiquidoAte.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDataLiquidoAte.TabIndex = 31
        Me.cmdDataLiquidoAte.TabStop = False
        Me.cmdDataLiquidoAte.Text = "?"
        Me.cmdDataLiquidoAte.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDataLiquidoAte.UseVisualStyleBackColor = False
        '
        'chkCheque
        '
        Me.chkCheque.BackColor = System.Drawing.SystemColors.Control
        Me.chkCheque.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCheque.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCheque.Location = New System.Drawing.Point(26, 188)
        Me.chkCheque.Name = "chkCheque"
        Me.chkCheque.Size = New System.Drawing.Size(111, 18)
        Me.chkCheque.TabIndex = 14
        Me.chkCheque.Text = "I&mprime Cheque:"
        Me.chkCheque.UseVisualStyleBackColor = False
        '
        'chkControleEntrega
        '
        Me.chkControleEntrega.BackColor = System.Drawing.SystemColors.Control
        Me.chkControleEntrega.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkControleEntrega.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkControleEntrega.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkControleEntrega.Location = New System.Drawing.Point(408, 188)
        Me.chkControleEntrega.Name = "chkControleEntrega"
        Me.chkControleEntrega.Size = New System.Drawing.Size(219, 18)
        Me.chkControleEntrega.TabIndex = 17
        Me.chkControleEntrega.Text = "Imprime Co&ntrole de Emissão de Cheque:"
        Me.chkControleEntrega.UseVisualStyleBackColor = False
        '
        'chkComparaBanco
        '
        Me.chkComparaBanco.BackColor = System.Drawing.SystemColors.Control
        Me.chkComparaBanco.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkComparaBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkComparaBanco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkComparaBanco.Location = New System.Drawing.Point(257, 188)
        Me.chkComparaBanco.Name = "chkComparaBanco"
        Me.chkComparaBanco.Size = New System.Drawing.Size(150, 18)
        Me.chkComparaBanco.TabIndex = 16
        Me.chkComparaBanco.Text = "C&onsidera Banco Cheque:"
        Me.chkComparaBanco.UseVisualStyleBackColor = False
        '
        'cboEmissao
        '
        Me.cboEmissao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEmissao.Location = New System.Drawing.Point(477, 113)
        Me.cboEmissao.Name = "cboEmissao"
        Me.cboEmissao.Size = New System.Drawing.Size(82, 21)
        Me.cboEmissao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboEmissao.TabIndex = 9
        '
        'cboModoPagamento
        '
        Me.cboModoPagamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboModoPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboModoPagamento.Location = New System.Drawing.Point(477, 162)
        Me.cboModoPagamento.Name = "cboModoPagamento"
        Me.cboModoPagamento.Size = New System.Drawing.Size(150, 21)
        Me.cboModoPagamento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboModoPagamento.TabIndex = 13
        '
        'chkAtualiza
        '
        Me.chkAtualiza.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualiza.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAtualiza.Enabled = False
        Me.chkAtualiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualiza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualiza.Location = New System.Drawing.Point(143, 188)
        Me.chkAtualiza.Name = "chkAtualiza"
        Me.chkAtualiza.Size = New System.Drawing.Size(105, 18)
        Me.chkAtualiza.TabIndex = 15
        Me.chkAtualiza.Text = "A&tualiza Parcela:"
        Me.chkAtualiza.UseVisualStyleBackColor = False
        '
        'cmdDataLiquidoDe
        '
        Me.cmdDataLiquidoDe.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDataLiquidoDe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataLiquidoDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataLiquidoDe.Location = New System.Drawing.Point(226, 116)
        Me.cmdDataLiquidoDe.Name = "cmdDataLiquidoDe"
        Me.cmdDataLiquidoDe.Size = New System.Drawing.Size(17, 19)
        Me.cmdDataLiquidoDe.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDataLiquidoDe.TabIndex = 36
        Me.cmdDataLiquidoDe.TabStop = False
        Me.cmdDataLiquidoDe.Text = "?"
        Me.cmdDataLiquidoDe.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDataLiquidoDe.UseVisualStyleBackColor = False
        '
        'mskDataPagamentoDe
        '
        Me.mskDataPagamentoDe.Caption = "Data de Pagto De/Até:"
        Me.mskDataPagamentoDe.ConsiderNullAsZero = False
        Me.mskDataPagamentoDe.DataType = SUControls.SUMaskDataType.sudtDate
        Me.mskDataPagamentoDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPagamentoDe.HelpButton = True
        Me.mskDataPagamentoDe.KeyPreview = True
        Me.mskDataPagamentoDe.Location = New System.Drawing.Point(3, 115)
        Me.mskDataPagamentoDe.Mask = "DD/MM/YYYY"
        Me.mskDataPagamentoDe.Name = "mskDataPagamentoDe"
        Me.mskDataPagamentoDe.Scrollbars = SUControls.SUMaskScrollbars.sufxBoth
        Me.mskDataPagamentoDe.Size = New System.Drawing.Size(223, 20)
        Me.mskDataPagamentoDe.TabIndex = 7
        Me.mskDataPagamentoDe.Version = SUControls.SUMaskButton.Pesquisa
        '
        'mskBanco
        '
        Me.mskBanco.Alignment = SUControls.SUMaskAlignment.sutopRight
        Me.mskBanco.Caption = "Código do Banco:"
        Me.mskBanco.ConsiderNullAsZero = False
        Me.mskBanco.DataType = SUControls.SUMaskDataType.sudtNumber
        Me.mskBanco.DescriptionLength = 17
        Me.mskBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskBanco.HelpButton = True
        Me.mskBanco.KeyPreview = True
        Me.mskBanco.Location = New System.Drawing.Point(27, 138)
        Me.mskBanco.Mask = "###"
        Me.mskBanco.Name = "mskBanco"
        Me.mskBanco.Scrollbars = SUControls.SUMaskScrollbars.sufxBoth
        Me.mskBanco.Size = New System.Drawing.Size(340, 20)
        Me.mskBanco.TabIndex = 10
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(123, 89)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(47, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboSqCalculo.TabIndex = 5
        '
        'mskDataCompetencia
        '
        Me.mskDataCompetencia.Caption = "Data de Referência:"
        Me.mskDataCompetencia.ConsiderNullAsZero = False
        Me.mskDataCompetencia.DataType = SUControls.SUMaskDataType.sudtDate
        Me.mskDataCompetencia.Enabled = False
        Me.mskDataCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataCompetencia.KeyPreview = True
        Me.mskDataCompetencia.Location = New System.Drawing.Point(373, 40)
        Me.mskDataCompetencia.Mask = "MM/YYYY"
        Me.mskDataCompetencia.Name = "mskDataCompetencia"
        Me.mskDataCompetencia.Scrollbars = SUControls.SUMaskScrollbars.sufxBoth
        Me.mskDataCompetencia.Size = New System.Drawing.Size(165, 20)
        Me.mskDataCompetencia.TabIndex = 1
        '
        'optTipoImpressao_001
        '
        Me.optTipoImpressao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoImpressao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoImpressao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoImpressao_001.Location = New System.Drawing.Point(534, 67)
        Me.optTipoImpressao_001.Name = "optTipoImpressao_001"
        Me.optTipoImpressao_001.Size = New System.Drawing.Size(96, 18)
        Me.optTipoImpressao_001.TabIndex = 4
        Me.optTipoImpressao_001.Text = "Recu&peração"
        Me.optTipoImpressao_001.UseVisualStyleBackColor = False
        '
        'optTipoImpressao_000
        '
        Me.optTipoImpressao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoImpressao_000.Checked = True
        Me.optTipoImpressao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoImpressao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoImpressao_000.Location = New System.Drawing.Point(477, 67)
        Me.optTipoImpressao_000.Name = "optTipoImpressao_000"
        Me.optTipoImpressao_000.Size = New System.Drawing.Size(59, 18)
        Me.optTipoImpressao_000.TabIndex = 3
        Me.optTipoImpressao_000.TabStop = True
        Me.optTipoImpressao_000.Text = "Ge&ral"
        Me.optTipoImpressao_000.UseVisualStyleBackColor = False
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(123, 64)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(175, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTpCalculo.TabIndex = 2
        '
        'mskNumeroCheque
        '
        Me.mskNumeroCheque.Alignment = SUControls.SUMaskAlignment.sutopRight
        Me.mskNumeroCheque.Caption = "Número do Cheque:"
        Me.mskNumeroCheque.ConsiderNullAsZero = False
        Me.mskNumeroCheque.DataType = SUControls.SUMaskDataType.sudtNumber
        Me.mskNumeroCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumeroCheque.KeyPreview = True
        Me.mskNumeroCheque.Location = New System.Drawing.Point(373, 138)
        Me.mskNumeroCheque.Mask = "######"
        Me.mskNumeroCheque.Name = "mskNumeroCheque"
        Me.mskNumeroCheque.Scrollbars = SUControls.SUMaskScrollbars.sufxBoth
        Me.mskNumeroCheque.Size = New System.Drawing.Size(157, 20)
        Me.mskNumeroCheque.TabIndex = 11
        '
        'cboTipoCheque
        '
        Me.cboTipoCheque.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCheque.Location = New System.Drawing.Point(123, 162)
        Me.cboTipoCheque.Name = "cboTipoCheque"
        Me.cboTipoCheque.Size = New System.Drawing.Size(137, 21)
        Me.cboTipoCheque.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoCheque.TabIndex = 12
        '
        'fraTipoDivisao
        '
        Me.fraTipoDivisao.BackColor = System.Drawing.SystemColors.Control
        Me.fraTipoDivisao.Controls.Add(Me.mskValorCheque)
        Me.fraTipoDivisao.Controls.Add(Me.mskValorMinimo)
        Me.fraTipoDivisao.Controls.Add(Me.mskQuantidadeCheques)
        Me.fraTipoDivisao.Controls.Add(Me.optTipoDivisao_001)
        Me.fraTipoDivisao.Controls.Add(Me.optTipoDivisao_000)
        Me.fraTipoDivisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTipoDivisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTipoDivisao.Location = New System.Drawing.Point(145, 278)
        Me.fraTipoDivisao.Name = "fraTipoDivisao"
        Me.fraTipoDivisao.Size = New System.Drawing.Size(482, 79)
        Me.fraTipoDivisao.TabIndex = 25
        Me.fraTipoDivisao.TabStop = False
        Me.fraTipoDivisao.Text = "Tipo de Divisão "
        '
        'mskValorCheque
        '
        Me.mskValorCheque.Alignment = SUControls.SUMaskAlignment.sutopRight
        Me.mskValorCheque.Caption = "Valor do Cheque:"
        Me.mskValorCheque.ConsiderNullAsZero = False
        Me.mskValorCheque.DataType = SUControls.SUMaskDataType.sudtNumber
        Me.mskValorCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskValorCheque.KeyPreview = True
        Me.mskValorCheque.Location = New System.Drawing.Point(246, 32)
        Me.mskValorCheque.Mask = "########0,00"
        Me.mskValorCheque.Name = "mskValorCheque"
        Me.mskValorCheque.Scrollbars = SUControls.SUMaskScrollbars.sufxBoth
        Me.mskValorCheque.Size = New System.Drawing.Size(197, 20)
        Me.mskValorCheque.TabIndex = 28
        '
        'mskValorMinimo
        '
        Me.mskValorMinimo.Alignment = SUControls.SUMaskAlignment.sutopRight
        Me.mskValorMinimo.Caption = "Vlr. mínimo do último Cheque:"
        Me.mskValorMinimo.ConsiderNullAsZero = False
        Me.mskValorMinimo.DataType = SUControls.SUMaskDataType.sudtNumber
        Me.mskValorMinimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskValorMinimo.KeyPreview = True
        Me.mskValorMinimo.Location = New System.Drawing.Point(190, 55)
        Me.mskValorMinimo.Mask = "########0,00"
        Me.mskValorMinimo.Name = "mskValorMinimo"
        Me.mskValorMinimo.Scrollbars = SUControls.SUMaskScrollbars.sufxBoth
        Me.mskValorMinimo.Size = New System.Drawing.Size(253, 20)
        Me.mskValorMinimo.TabIndex = 29
        '
        'mskQuantidadeCheques
        '
        Me.mskQuantidadeCheques.Alignment = SUControls.SUMaskAlignment.sutopRight
        Me.mskQuantidadeCheques.Caption = "Número de Cheques:"
        Me.mskQuantidadeCheques.ConsiderNullAsZero = False
        Me.mskQuantidadeCheques.DataType = SUControls.SUMaskDataType.sudtNumber
        Me.mskQuantidadeCheques.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQuantidadeCheques.KeyPreview = True
        Me.mskQuantidadeCheques.Location = New System.Drawing.Point(230, 10)
        Me.mskQuantidadeCheques.Mask = "###"
        Me.mskQuantidadeCheques.Name = "mskQuantidadeCheques"
        Me.mskQuantidadeCheques.Scrollbars = SUControls.SUMaskScrollbars.sufxBoth
        Me.mskQuantidadeCheques.Size = New System.Drawing.Size(138, 20)
        Me.mskQuantidadeCheques.TabIndex = 27
        '
        'optTipoDivisao_001
        '
        Me.optTipoDivisao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoDivisao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoDivisao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoDivisao_001.Location = New System.Drawing.Point(18, 48)
        Me.optTipoDivisao_001.Name = "optTipoDivisao_001"
        Me.optTipoDivisao_001.Size = New System.Drawing.Size(123, 18)
        Me.optTipoDivisao_001.TabIndex = 26
        Me.optTipoDivisao_001.Text = "Valor do Ch&eque"
        Me.optTipoDivisao_001.UseVisualStyleBackColor = False
        '
        'optTipoDivisao_000
        '
        Me.optTipoDivisao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoDivisao_000.Checked = True
        Me.optTipoDivisao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoDivisao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoDivisao_000.Location = New System.Drawing.Point(18, 22)
        Me.optTipoDivisao_000.Name = "optTipoDivisao_000"
        Me.optTipoDivisao_000.Size = New System.Drawing.Size(171, 18)
        Me.optTipoDivisao_000.TabIndex = 25
        Me.optTipoDivisao_000.TabStop = True
        Me.optTipoDivisao_000.Text = "&Quantidade de Cheques"
        Me.optTipoDivisao_000.UseVisualStyleBackColor = False
        '
        'fraTipoPagamento
        '
        Me.fraTipoPagamento.BackColor = System.Drawing.SystemColors.Control
        Me.fraTipoPagamento.Controls.Add(Me.optTipoPagamento_001)
        Me.fraTipoPagamento.Controls.Add(Me.optTipoPagamento_000)
        Me.fraTipoPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTipoPagamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTipoPagamento.Location = New System.Drawing.Point(11, 278)
        Me.fraTipoPagamento.Name = "fraTipoPagamento"
        Me.fraTipoPagamento.Size = New System.Drawing.Size(131, 80)
        Me.fraTipoPagamento.TabIndex = 23
        Me.fraTipoPagamento.TabStop = False
        Me.fraTipoPagamento.Text = " Tipo de Pagamento "
        '
        'optTipoPagamento_001
        '
        Me.optTipoPagamento_001.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoPagamento_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoPagamento_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoPagamento_001.Location = New System.Drawing.Point(8, 48)
        Me.optTipoPagamento_001.Name = "optTipoPagamento_001"
        Me.optTipoPagamento_001.Size = New System.Drawing.Size(116, 18)
        Me.optTipoPagamento_001.TabIndex = 24
        Me.optTipoPagamento_001.Text = "&Vários Cheques"
        Me.optTipoPagamento_001.UseVisualStyleBackColor = False
        '
        'optTipoPagamento_000
        '
        Me.optTipoPagamento_000.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoPagamento_000.Checked = True
        Me.optTipoPagamento_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoPagamento_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoPagamento_000.Location = New System.Drawing.Point(8, 22)
        Me.optTipoPagamento_000.Name = "optTipoPagamento_000"
        Me.optTipoPagamento_000.Size = New System.Drawing.Size(114, 18)
        Me.optTipoPagamento_000.TabIndex = 23
        Me.optTipoPagamento_000.TabStop = True
        Me.optTipoPagamento_000.Text = "C&heque Único"
        Me.optTipoPagamento_000.UseVisualStyleBackColor = False
        '
        'fraRecuperacao
        '
        Me.fraRecuperacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraRecuperacao.Controls.Add(Me.mskNrCheques)
        Me.fraRecuperacao.Controls.Add(Me.mskSequenciaInicial)
        Me.fraRecuperacao.Controls.Add(Me.txtMatriculaInicial)
        Me.fraRecuperacao.Controls.Add(Me.lblFuncionarioInicial)
        Me.fraRecuperacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRecuperacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRecuperacao.Location = New System.Drawing.Point(164, 212)
        Me.fraRecuperacao.Name = "fraRecuperacao"
        Me.fraRecuperacao.Size = New System.Drawing.Size(463, 62)
        Me.fraRecuperacao.TabIndex = 20
        Me.fraRecuperacao.TabStop = False
        Me.fraRecuperacao.Text = " Recuperação "
        '
        'mskNrCheques
        '
        Me.mskNrCheques.Alignment = SUControls.SUMaskAlignment.sutopRight
        Me.mskNrCheques.Caption = "Qtde. de Cheques a Imprimir após a Matrícula Informada:"
        Me.mskNrCheques.ConsiderNullAsZero = False
        Me.mskNrCheques.DataType = SUControls.SUMaskDataType.sudtNumber
        Me.mskNrCheques.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCheques.KeyPreview = True
        Me.mskNrCheques.Location = New System.Drawing.Point(6, 38)
        Me.mskNrCheques.Mask = "#####"
        Me.mskNrCheques.Name = "mskNrCheques"
        Me.mskNrCheques.Scrollbars = SUControls.SUMaskScrollbars.sufxBoth
        Me.mskNrCheques.Size = New System.Drawing.Size(327, 20)
        Me.mskNrCheques.TabIndex = 22
        '
        'mskSequenciaInicial
        '
        Me.mskSequenciaInicial.Alignment = SUControls.SUMaskAlignment.sutopRight
        Me.mskSequenciaInicial.ConsiderNullAsZero = False
        Me.mskSequenciaInicial.DataType = SUControls.SUMaskDataType.sudtNumber
        Me.mskSequenciaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSequenciaInicial.HelpButton = True
        Me.mskSequenciaInicial.KeyPreview = True
        Me.mskSequenciaInicial.Location = New System.Drawing.Point(224, 16)
        Me.mskSequenciaInicial.Mask = "##"
        Me.mskSequenciaInicial.Name = "mskSequenciaInicial"
        Me.mskSequenciaInicial.Scrollbars = SUControls.SUMaskScrollbars.sufxBoth
        Me.mskSequenciaInicial.Size = New System.Drawing.Size(40, 20)
        Me.mskSequenciaInicial.TabIndex = 21
        '
        'txtMatriculaInicial
        '
        Me.txtMatriculaInicial.Caption = "Última Matrícula Impressa:"
        Me.txtMatriculaInicial.ConsiderNullAsZero = False
        Me.txtMatriculaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMatriculaInicial.HelpButton = True
        Me.txtMatriculaInicial.KeyPreview = True
        Me.txtMatriculaInicial.Location = New System.Drawing.Point(6, 16)
        Me.txtMatriculaInicial.MaxLength = 7
        Me.txtMatriculaInicial.Name = "txtMatriculaInicial"
        Me.txtMatriculaInicial.Size = New System.Drawing.Size(216, 20)
        Me.txtMatriculaInicial.TabIndex = 20
        '
        'lblFuncionarioInicial
        '
        Me.lblFuncionarioInicial.BackColor = System.Drawing.SystemColors.Control
        Me.lblFuncionarioInicial.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblFuncionarioInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFuncionarioInicial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFuncionarioInicial.Location = New System.Drawing.Point(264, 16)
        Me.lblFuncionarioInicial.Name = "lblFuncionarioInicial"
        Me.lblFuncionarioInicial.Size = New System.Drawing.Size(169, 19)
        Me.lblFuncionarioInicial.TabIndex = 32
        '
        'mskDtEmissao
        '
        Me.mskDtEmissao.Caption = "Data de Emissão:"
        Me.mskDtEmissao.ConsiderNullAsZero = False
        Me.mskDtEmissao.DataType = SUControls.SUMaskDataType.sudtDate
        Me.mskDtEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtEmissao.HelpButton = True
        Me.mskDtEmissao.KeyPreview = True
        Me.mskDtEmissao.Location = New System.Drawing.Point(385, 89)
        Me.mskDtEmissao.Mask = "DD/MM/YYYY"
        Me.mskDtEmissao.Name = "mskDtEmissao"
        Me.mskDtEmissao.Scrollbars = SUControls.SUMaskScrollbars.sufxBoth
        Me.mskDtEmissao.Size = New System.Drawing.Size(193, 20)
        Me.mskDtEmissao.TabIndex = 6
        Me.mskDtEmissao.Version = SUControls.SUMaskButton.Pesquisa
        '
        'mskCdRelatorio
        '
        Me.mskCdRelatorio.Alignment = SUControls.SUMaskAlignment.sutopRight
        Me.mskCdRelatorio.Caption = "Código do Cheque:"
        Me.mskCdRelatorio.ConsiderNullAsZero = False
        Me.mskCdRelatorio.DataType = SUControls.SUMaskDataType.sudtNumber
        Me.mskCdRelatorio.DescriptionLength = 17
        Me.mskCdRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdRelatorio.HelpButton = True
        Me.mskCdRelatorio.KeyPreview = True
        Me.mskCdRelatorio.Location = New System.Drawing.Point(23, 40)
        Me.mskCdRelatorio.Mask = "##"
        Me.mskCdRelatorio.Name = "mskCdRelatorio"
        Me.mskCdRelatorio.Scrollbars = SUControls.SUMaskScrollbars.sufxBoth
        Me.mskCdRelatorio.Size = New System.Drawing.Size(344, 20)
        Me.mskCdRelatorio.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.[Default] = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton5.AccessKey = "S"
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.[Default] = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(639, 39)
        Me.sbbButtonBar.TabIndex = 30
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(417, 116)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 13)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "Emissão:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(347, 166)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(129, 13)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "Modo de Pagamento:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(8, 91)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(114, 17)
        Me.Label13.TabIndex = 38
        Me.Label13.Text = "Seq. de Habilitação:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(33, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 17)
        Me.Label4.TabIndex = 42
        Me.Label4.Text = "Tipo de Cálculo:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(373, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 17)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "Tipo de Impressão:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(36, 165)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(86, 17)
        Me.Label11.TabIndex = 45
        Me.Label11.Text = "Tipo de Cheque:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 13)
        Me.Label3.TabIndex = 44
        Me.Label3.Text = "Código do Relatório:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmImprimeCheque
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(639, 366)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.mskDataPagamentoAte)
        Me.Controls.Add(Me.cmdDataLiquidoAte)
        Me.Controls.Add(Me.chkCheque)
        Me.Controls.Add(Me.chkControleEntrega)
        Me.Controls.Add(Me.chkComparaBanco)
        Me.Controls.Add(Me.cboEmissao)
        Me.Controls.Add(Me.cboModoPagamento)
        Me.Controls.Add(Me.chkAtualiza)
        Me.Controls.Add(Me.cmdDataLiquidoDe)
        Me.Controls.Add(Me.mskDataPagamentoDe)
        Me.Controls.Add(Me.mskBanco)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.mskDataCompetencia)
        Me.Controls.Add(Me.optTipoImpressao_001)
        Me.Controls.Add(Me.optTipoImpressao_000)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.mskNumeroCheque)
        Me.Controls.Add(Me.cboTipoCheque)
        Me.Controls.Add(Me.fraTipoDivisao)
        Me.Controls.Add(Me.fraTipoPagamento)
        Me.Controls.Add(Me.fraRecuperacao)
        Me.Controls.Add(Me.mskDtEmissao)
        Me.Controls.Add(Me.mskCdRelatorio)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label3)
        Me.HelpContextID = 99580
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(350, 171)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmImprimeCheque"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Emissão de Cheque de Pagamento"
        Me.Frame1.ResumeLayout(False)
        CType(Me.txtCaracterExtenso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCaracterValor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataPagamentoAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataPagamentoDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskBanco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumeroCheque, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTipoDivisao.ResumeLayout(False)
        CType(Me.mskValorCheque, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskValorMinimo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskQuantidadeCheques, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTipoPagamento.ResumeLayout(False)
        Me.fraRecuperacao.ResumeLayout(False)
        CType(Me.mskNrCheques, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSequenciaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMatriculaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtEmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdRelatorio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#Region "Declaração de controles"

    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents txtCaracterExtenso As SUControls.SUMask
    Public WithEvents txtCaracterValor As SUControls.SUMask
    Public WithEvents mskDataPagamentoAte As SUControls.SUMask
    Public WithEvents cmdDataLiquidoAte As SUControls.SUFocusButton
    Public WithEvents chkCheque As SUControls.SUCheckBox
    Public WithEvents chkControleEntrega As SUControls.SUCheckBox
    Public WithEvents chkComparaBanco As SUControls.SUCheckBox
    Public WithEvents cboEmissao As SUControls.SUComboBox
    Public WithEvents cboModoPagamento As SUControls.SUComboBox
    Public WithEvents chkAtualiza As SUControls.SUCheckBox
    Public WithEvents cmdDataLiquidoDe As SUControls.SUFocusButton
    Public WithEvents mskDataPagamentoDe As SUControls.SUMask
    Public WithEvents mskBanco As SUControls.SUMask
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents mskDataCompetencia As SUControls.SUMask
    Public WithEvents optTipoImpressao_001 As SUControls.SUOptionButton
    Public WithEvents optTipoImpressao_000 As SUControls.SUOptionButton
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents mskNumeroCheque As SUControls.SUMask
    Public WithEvents cboTipoCheque As SUControls.SUComboBox

    Public WithEvents fraTipoDivisao As SUControls.SUFrame
    Public WithEvents mskValorCheque As SUControls.SUMask
    Public WithEvents mskValorMinimo As SUControls.SUMask
    Public WithEvents mskQuantidadeCheques As SUControls.SUMask
    Public WithEvents optTipoDivisao_001 As SUControls.SUOptionButton
    Public WithEvents optTipoDivisao_000 As SUControls.SUOptionButton
    Public WithEvents fraTipoPagamento As SUControls.SUFrame
    Public WithEvents optTipoPagamento_001 As SUControls.SUOptionButton
    Public WithEvents optTipoPagamento_000 As SUControls.SUOptionButton
    Public WithEvents fraRecuperacao As SUControls.SUFrame
    Public WithEvents mskNrCheques As SUControls.SUMask
    Public WithEvents mskSequenciaInicial As SUControls.SUMask
    Public WithEvents txtMatriculaInicial As SUControls.SUMask
    Public WithEvents lblFuncionarioInicial As SUControls.SULabel
    Public WithEvents mskDtEmissao As SUControls.SUMask
    Public WithEvents mskCdRelatorio As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents Label13 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label11 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel

#End Region
End Class

Imports System.ComponentModel
Imports SUControls
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeneficiario
    Inherits frmBase


    'Form overrides dispose to clean up the component list.
    <DebuggerNonUserCode()> _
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
    Private components As IContainer

    Public WithEvents mskCodCredor As SUControls.SUMask

    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBeneficiario))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskCodCredor = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.panExporta = New SUControls.SUPictureBox()
        Me.chkSomenteValores = New SUControls.SUCheckBox()
        Me.cbosqcalculo = New SUControls.SUComboBox()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.cmdCancelexporta = New SUControls.SUCommandButton()
        Me.cmdOkexporta = New SUControls.SUCommandButton()
        Me.fraImprime = New SUControls.SUFrame()
        Me.chkordemmodalidade = New SUControls.SUCheckBox()
        Me.cboinPagamento = New SUControls.SUComboBox()
        Me.Label2 = New SUControls.SULabel()
        Me.Label1000 = New SUControls.SULabel()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.MskNrSegmento = New SUControls.SUMask()
        Me.mskNrEndereco = New SUControls.SUMask()
        Me.txtCdCidadeLogradouro = New SUControls.SUMask()
        Me.MskCdBairro = New SUControls.SUMask()
        Me.txtDsEndereco = New SUControls.SUMask()
        Me.mskCdLogradouro = New SUControls.SUMask()
        Me.mskcdCep = New SUControls.SUMask()
        Me.txtDsComplLogradouro = New SUControls.SUMask()
        Me.txtNrDDD = New SUControls.SUMask()
        Me.txtNrFone = New SUControls.SUMask()
        Me.cboPagamentoLiquido = New SUControls.SUComboBox()
        Me.MskNrBancoCheque = New SUControls.SUMask()
        Me.mskNrAgenciaCheque = New SUControls.SUMask()
        Me.mskNrAgencia = New SUControls.SUMask()
        Me.mskNrBanco = New SUControls.SUMask()
        Me.txtNrContaCorrente = New SUControls.SUMask()
        Me.txtNrDigitoConta = New SUControls.SUMask()
        Me.mskcdTipoContaCorrente = New SUControls.SUMask()
        Me.txtDsEmail = New SUControls.SUMask()
        Me.mskcdVerba13Slr = New SUControls.SUMask()
        Me.mskcdVerbaFerias = New SUControls.SUMask()
        Me.MskDtLimite = New SUControls.SUMask()
        Me.MskCdIdadeLimite = New SUControls.SUMask()
        Me.mskcdTexto = New SUControls.SUMask()
        Me.CboTpSexo = New SUControls.SUComboBox()
        Me.mskNrCpf = New SUControls.SUMask()
        Me.mskcdGrauDependencia = New SUControls.SUMask()
        Me.mskDtNascimento = New SUControls.SUMask()
        Me.MskDtInclusao = New SUControls.SUMask()
        Me.mskCdVerba = New SUControls.SUMask()
        Me.cmdPrimeiroBeneficiario = New SUControls.SUFocusButton()
        Me.cmdProximoBeneficiario = New SUControls.SUFocusButton()
        Me.cmdBeneficiarioAnterior = New SUControls.SUFocusButton()
        Me.cmdUltimoBeneficiario = New SUControls.SUFocusButton()
        Me.txtNmBeneficiario = New SUControls.SUMask()
        Me.mskCdBeneficiario = New SUControls.SUMask()
        Me.mskcdTipoContaDOCOP = New SUControls.SUMask()
        Me.Label10001 = New SUControls.SULabel()
        Me.lblNmPais = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.Label1013 = New SUControls.SULabel()
        Me.Label1005 = New SUControls.SULabel()
        CType(Me.mskCodCredor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panExporta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panExporta.SuspendLayout()
        Me.fraImprime.SuspendLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskNrSegmento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdCidadeLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsComplLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrDDD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrFone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskNrBancoCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrAgenciaCheque, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrContaCorrente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrDigitoConta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoContaCorrente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba13Slr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaFerias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtLimite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdIdadeLimite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCpf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdGrauDependencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtNascimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtInclusao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmBeneficiario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdBeneficiario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoContaDOCOP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskCodCredor
        '
        Me.mskCodCredor.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCodCredor.Caption = "Código do Credor:"
        Me.mskCodCredor.ConsiderNullAsZero = False
        Me.mskCodCredor.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCodCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodCredor.KeyPreview = True
        Me.mskCodCredor.Location = New System.Drawing.Point(40, 370)
        Me.mskCodCredor.Mask = "#####"
        Me.mskCodCredor.Name = "mskCodCredor"
        Me.mskCodCredor.Size = New System.Drawing.Size(189, 20)
        Me.mskCodCredor.TabIndex = 35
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
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "S"
        SuButtonBarButton4.Enabled = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton9.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Seleciona"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(785, 39)
        Me.sbbButtonBar.TabIndex = 63
        '
        'panExporta
        '
        Me.panExporta.Appearance = VB6AppearanceConstants.vbFlat
        Me.panExporta.BackColor = System.Drawing.SystemColors.Control
        Me.panExporta.BorderStyle = VB6BorderStyleConstants.vbFixedSingle
        Me.panExporta.Controls.Add(Me.chkSomenteValores)
        Me.panExporta.Controls.Add(Me.cbosqcalculo)
        Me.panExporta.Controls.Add(Me.cboTpCalculo)
        Me.panExporta.Controls.Add(Me.cmdCancelexporta)
        Me.panExporta.Controls.Add(Me.cmdOkexporta)
        Me.panExporta.Controls.Add(Me.fraImprime)
        Me.panExporta.Controls.Add(Me.Label1000)
        Me.panExporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panExporta.ForeColor = System.Drawing.SystemColors.Control
        Me.panExporta.Location = New System.Drawing.Point(260, 123)
        Me.panExporta.Name = "panExporta"
        Me.panExporta.Size = New System.Drawing.Size(329, 241)
        Me.panExporta.TabIndex = 37
        Me.panExporta.Visible = False
        '
        'chkSomenteValores
        '
        Me.chkSomenteValores.BackColor = System.Drawing.SystemColors.Control
        Me.chkSomenteValores.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSomenteValores.Checked = True
        Me.chkSomenteValores.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSomenteValores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSomenteValores.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSomenteValores.HelpContextID = 112297
        Me.chkSomenteValores.Location = New System.Drawing.Point(105, 144)
        Me.chkSomenteValores.Name = "chkSomenteValores"
        Me.chkSomenteValores.Size = New System.Drawing.Size(181, 19)
        Me.chkSomenteValores.TabIndex = 49
        Me.chkSomenteValores.Text = "Somente com Valores:"
        Me.chkSomenteValores.UseVisualStyleBackColor = False
        '
        'cbosqcalculo
        '
        Me.cbosqcalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbosqcalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbosqcalculo.HelpContextID = 112552
        Me.cbosqcalculo.Location = New System.Drawing.Point(105, 209)
        Me.cbosqcalculo.Name = "cbosqcalculo"
        Me.cbosqcalculo.Size = New System.Drawing.Size(181, 21)
        Me.cbosqcalculo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbosqcalculo.TabIndex = 38
        Me.cbosqcalculo.Visible = False
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.HelpContextID = 112552
        Me.cboTpCalculo.Location = New System.Drawing.Point(105, 112)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(181, 21)
        Me.cboTpCalculo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 48
        '
        'cmdCancelexporta
        '
        Me.cmdCancelexporta.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelexporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelexporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelexporta.Location = New System.Drawing.Point(173, 180)
        Me.cmdCancelexporta.Name = "cmdCancelexporta"
        Me.cmdCancelexporta.Size = New System.Drawing.Size(77, 23)
        Me.cmdCancelexporta.TabIndex = 51
        Me.cmdCancelexporta.Text = "&Cancel"
        Me.cmdCancelexporta.UseVisualStyleBackColor = False
        '
        'cmdOkexporta
        '
        Me.cmdOkexporta.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOkexporta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOkexporta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOkexporta.Location = New System.Drawing.Point(89, 180)
        Me.cmdOkexporta.Name = "cmdOkexporta"
        Me.cmdOkexporta.Size = New System.Drawing.Size(77, 23)
        Me.cmdOkexporta.TabIndex = 50
        Me.cmdOkexporta.Text = "O&K"
        Me.cmdOkexporta.UseVisualStyleBackColor = False
        '
        'fraImprime
        '
        Me.fraImprime.BackColor = System.Drawing.SystemColors.Control
        Me.fraImprime.Controls.Add(Me.chkordemmodalidade)
        Me.fraImprime.Controls.Add(Me.cboinPagamento)
        Me.fraImprime.Controls.Add(Me.Label2)
        Me.fraImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraImprime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraImprime.Location = New System.Drawing.Point(8, 12)
        Me.fraImprime.Name = "fraImprime"
        Me.fraImprime.Size = New System.Drawing.Size(312, 89)
        Me.fraImprime.TabIndex = 46
        Me.fraImprime.TabStop = False
        Me.fraImprime.Text = "Selecione"
        '
        'chkordemmodalidade
        '
        Me.chkordemmodalidade.BackColor = System.Drawing.SystemColors.Control
        Me.chkordemmodalidade.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkordemmodalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkordemmodalidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkordemmodalidade.HelpContextID = 112297
        Me.chkordemmodalidade.Location = New System.Drawing.Point(8, 56)
        Me.chkordemmodalidade.Name = "chkordemmodalidade"
        Me.chkordemmodalidade.Size = New System.Drawing.Size(259, 19)
        Me.chkordemmodalidade.TabIndex = 47
        Me.chkordemmodalidade.Text = "Classifica por Modalidade de Pagamento:"
        Me.chkordemmodalidade.UseVisualStyleBackColor = False
        '
        'cboinPagamento
        '
        Me.cboinPagamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboinPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboinPagamento.HelpContextID = 141140
        Me.cboinPagamento.Location = New System.Drawing.Point(152, 19)
        Me.cboinPagamento.Name = "cboinPagamento"
        Me.cboinPagamento.Size = New System.Drawing.Size(154, 21)
        Me.cboinPagamento.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboinPagamento.TabIndex = 46
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(9, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(137, 13)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "Modalidade de Pagamento:"
        '
        'Label1000
        '
        Me.Label1000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1000.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label1000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1000.Location = New System.Drawing.Point(8, 116)
        Me.Label1000.Name = "Label1000"
        Me.Label1000.Size = New System.Drawing.Size(93, 13)
        Me.Label1000.TabIndex = 41
        Me.Label1000.Text = "Tipo de Cálculo:"
        Me.Label1000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(325, 61)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 60
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(241, 61)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskSqContrato.Size = New System.Drawing.Size(76, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(88, 39)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(80, 61)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'MskNrSegmento
        '
        Me.MskNrSegmento.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskNrSegmento.Caption = "Segmento:"
        Me.MskNrSegmento.ConsiderNullAsZero = False
        Me.MskNrSegmento.DataType = SUControls.SUMaskDataType.Numeric
        Me.MskNrSegmento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskNrSegmento.KeyPreview = True
        Me.MskNrSegmento.Location = New System.Drawing.Point(681, 282)
        Me.MskNrSegmento.Mask = "###0"
        Me.MskNrSegmento.Name = "MskNrSegmento"
        Me.MskNrSegmento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskNrSegmento.Size = New System.Drawing.Size(101, 20)
        Me.MskNrSegmento.TabIndex = 33
        Me.MskNrSegmento.Visible = False
        '
        'mskNrEndereco
        '
        Me.mskNrEndereco.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrEndereco.Caption = "Nro.:"
        Me.mskNrEndereco.ConsiderNullAsZero = False
        Me.mskNrEndereco.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrEndereco.KeyPreview = True
        Me.mskNrEndereco.Location = New System.Drawing.Point(699, 238)
        Me.mskNrEndereco.Mask = "#####"
        Me.mskNrEndereco.Name = "mskNrEndereco"
        Me.mskNrEndereco.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrEndereco.Size = New System.Drawing.Size(83, 20)
        Me.mskNrEndereco.TabIndex = 20
        '
        'txtCdCidadeLogradouro
        '
        Me.txtCdCidadeLogradouro.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtCdCidadeLogradouro.Caption = "Município:"
        Me.txtCdCidadeLogradouro.ConsiderNullAsZero = False
        Me.txtCdCidadeLogradouro.DescriptionLength = 20
        Me.txtCdCidadeLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdCidadeLogradouro.HelpButton = True
        Me.txtCdCidadeLogradouro.KeyPreview = True
        Me.txtCdCidadeLogradouro.Location = New System.Drawing.Point(76, 216)
        Me.txtCdCidadeLogradouro.MaxLength = 7
        Me.txtCdCidadeLogradouro.Name = "txtCdCidadeLogradouro"
        Me.txtCdCidadeLogradouro.Size = New System.Drawing.Size(381, 20)
        Me.txtCdCidadeLogradouro.TabIndex = 17
        '
        'MskCdBairro
        '
        Me.MskCdBairro.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskCdBairro.Caption = "Bairro:"
        Me.MskCdBairro.ConsiderNullAsZero = False
        Me.MskCdBairro.DataType = SUControls.SUMaskDataType.Numeric
        Me.MskCdBairro.DescriptionLength = 17
        Me.MskCdBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdBairro.HelpButton = True
        Me.MskCdBairro.KeyPreview = True
        Me.MskCdBairro.Location = New System.Drawing.Point(301, 260)
        Me.MskCdBairro.Mask = "###0"
        Me.MskCdBairro.Name = "MskCdBairro"
        Me.MskCdBairro.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskCdBairro.Size = New System.Drawing.Size(289, 20)
        Me.MskCdBairro.TabIndex = 22
        '
        'txtDsEndereco
        '
        Me.txtDsEndereco.Caption = "Endereço:"
        Me.txtDsEndereco.ConsiderNullAsZero = False
        Me.txtDsEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsEndereco.KeyPreview = True
        Me.txtDsEndereco.Location = New System.Drawing.Point(281, 238)
        Me.txtDsEndereco.MaxLength = 50
        Me.txtDsEndereco.Name = "txtDsEndereco"
        Me.txtDsEndereco.Size = New System.Drawing.Size(407, 20)
        Me.txtDsEndereco.TabIndex = 19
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
        Me.mskCdLogradouro.Location = New System.Drawing.Point(68, 238)
        Me.mskCdLogradouro.Mask = "###0"
        Me.mskCdLogradouro.Name = "mskCdLogradouro"
        Me.mskCdLogradouro.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdLogradouro.Size = New System.Drawing.Size(126, 20)
        Me.mskCdLogradouro.TabIndex = 18
        '
        'mskcdCep
        '
        Me.mskcdCep.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdCep.Caption = "Cep.:"
        Me.mskcdCep.ConsiderNullAsZero = False
        Me.mskcdCep.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdCep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCep.KeyPreview = True
        Me.mskcdCep.Location = New System.Drawing.Point(666, 260)
        Me.mskcdCep.Mask = "00000-000"
        Me.mskcdCep.Name = "mskcdCep"
        Me.mskcdCep.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdCep.Size = New System.Drawing.Size(116, 20)
        Me.mskcdCep.TabIndex = 23
        '
        'txtDsComplLogradouro
        '
        Me.txtDsComplLogradouro.Caption = "Complemento:"
        Me.txtDsComplLogradouro.ConsiderNullAsZero = False
        Me.txtDsComplLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsComplLogradouro.KeyPreview = True
        Me.txtDsComplLogradouro.Location = New System.Drawing.Point(60, 260)
        Me.txtDsComplLogradouro.MaxLength = 50
        Me.txtDsComplLogradouro.Name = "txtDsComplLogradouro"
        Me.txtDsComplLogradouro.Size = New System.Drawing.Size(215, 20)
        Me.txtDsComplLogradouro.TabIndex = 21
        '
        'txtNrDDD
        '
        Me.txtNrDDD.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNrDDD.Caption = "Telefone:"
        Me.txtNrDDD.ConsiderNullAsZero = False
        Me.txtNrDDD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrDDD.KeyPreview = True
        Me.txtNrDDD.Location = New System.Drawing.Point(80, 282)
        Me.txtNrDDD.MaxLength = 4
        Me.txtNrDDD.Name = "txtNrDDD"
        Me.txtNrDDD.Size = New System.Drawing.Size(112, 20)
        Me.txtNrDDD.TabIndex = 24
        '
        'txtNrFone
        '
        Me.txtNrFone.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNrFone.ConsiderNullAsZero = False
        Me.txtNrFone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrFone.KeyPreview = True
        Me.txtNrFone.Location = New System.Drawing.Point(192, 282)
        Me.txtNrFone.MaxLength = 9
        Me.txtNrFone.Name = "txtNrFone"
        Me.txtNrFone.Size = New System.Drawing.Size(83, 20)
        Me.txtNrFone.TabIndex = 25
        '
        'cboPagamentoLiquido
        '
        Me.cboPagamentoLiquido.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPagamentoLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPagamentoLiquido.Location = New System.Drawing.Point(526, 282)
        Me.cboPagamentoLiquido.Name = "cboPagamentoLiquido"
        Me.cboPagamentoLiquido.Size = New System.Drawing.Size(135, 21)
        Me.cboPagamentoLiquido.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboPagamentoLiquido.TabIndex = 26
        '
        'MskNrBancoCheque
        '
        Me.MskNrBancoCheque.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskNrBancoCheque.Caption = "Banco do Cheque:"
        Me.MskNrBancoCheque.ConsiderNullAsZero = False
        Me.MskNrBancoCheque.DataType = SUControls.SUMaskDataType.Numeric
        Me.MskNrBancoCheque.DescriptionLength = 16
        Me.MskNrBancoCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskNrBancoCheque.HelpButton = True
        Me.MskNrBancoCheque.KeyPreview = True
        Me.MskNrBancoCheque.Location = New System.Drawing.Point(36, 304)
        Me.MskNrBancoCheque.Mask = "###"
        Me.MskNrBancoCheque.Name = "MskNrBancoCheque"
        Me.MskNrBancoCheque.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskNrBancoCheque.Size = New System.Drawing.Size(333, 20)
        Me.MskNrBancoCheque.TabIndex = 27
        '
        'mskNrAgenciaCheque
        '
        Me.mskNrAgenciaCheque.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrAgenciaCheque.Caption = "Agência do Cheque:"
        Me.mskNrAgenciaCheque.ConsiderNullAsZero = False
        Me.mskNrAgenciaCheque.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrAgenciaCheque.DescriptionLength = 21
        Me.mskNrAgenciaCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrAgenciaCheque.HelpButton = True
        Me.mskNrAgenciaCheque.KeyPreview = True
        Me.mskNrAgenciaCheque.Location = New System.Drawing.Point(370, 304)
        Me.mskNrAgenciaCheque.Mask = "####0"
        Me.mskNrAgenciaCheque.Name = "mskNrAgenciaCheque"
        Me.mskNrAgenciaCheque.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrAgenciaCheque.Size = New System.Drawing.Size(409, 20)
        Me.mskNrAgenciaCheque.TabIndex = 28
        '
        'mskNrAgencia
        '
        Me.mskNrAgencia.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrAgencia.Caption = "Agência da Conta:"
        Me.mskNrAgencia.ConsiderNullAsZero = False
        Me.mskNrAgencia.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrAgencia.DescriptionLength = 21
        Me.mskNrAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrAgencia.HelpButton = True
        Me.mskNrAgencia.KeyPreview = True
        Me.mskNrAgencia.Location = New System.Drawing.Point(382, 326)
        Me.mskNrAgencia.Mask = "####0"
        Me.mskNrAgencia.Name = "mskNrAgencia"
        Me.mskNrAgencia.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrAgencia.Size = New System.Drawing.Size(397, 20)
        Me.mskNrAgencia.TabIndex = 30
        '
        'mskNrBanco
        '
        Me.mskNrBanco.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrBanco.Caption = "Banco Conta:"
        Me.mskNrBanco.ConsiderNullAsZero = False
        Me.mskNrBanco.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrBanco.DescriptionLength = 16
        Me.mskNrBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrBanco.HelpButton = True
        Me.mskNrBanco.KeyPreview = True
        Me.mskNrBanco.Location = New System.Drawing.Point(60, 326)
        Me.mskNrBanco.Mask = "###"
        Me.mskNrBanco.Name = "mskNrBanco"
        Me.mskNrBanco.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrBanco.Size = New System.Drawing.Size(310, 20)
        Me.mskNrBanco.TabIndex = 29
        '
        'txtNrContaCorrente
        '
        Me.txtNrContaCorrente.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNrContaCorrente.Caption = "Conta-Corrente:"
        Me.txtNrContaCorrente.ConsiderNullAsZero = False
        Me.txtNrContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrContaCorrente.KeyPreview = True
        Me.txtNrContaCorrente.Location = New System.Drawing.Point(52, 348)
        Me.txtNrContaCorrente.MaxLength = 12
        Me.txtNrContaCorrente.Name = "txtNrContaCorrente"
        Me.txtNrContaCorrente.Size = New System.Drawing.Size(177, 20)
        Me.txtNrContaCorrente.TabIndex = 31
        '
        'txtNrDigitoConta
        '
        Me.txtNrDigitoConta.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNrDigitoConta.Caption = "Díg.:"
        Me.txtNrDigitoConta.ConsiderNullAsZero = False
        Me.txtNrDigitoConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrDigitoConta.KeyPreview = True
        Me.txtNrDigitoConta.Location = New System.Drawing.Point(229, 348)
        Me.txtNrDigitoConta.MaxLength = 2
        Me.txtNrDigitoConta.Name = "txtNrDigitoConta"
        Me.txtNrDigitoConta.Size = New System.Drawing.Size(57, 20)
        Me.txtNrDigitoConta.TabIndex = 32
        '
        'mskcdTipoContaCorrente
        '
        Me.mskcdTipoContaCorrente.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTipoContaCorrente.Caption = "Tipo:"
        Me.mskcdTipoContaCorrente.ConsiderNullAsZero = False
        Me.mskcdTipoContaCorrente.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdTipoContaCorrente.DescriptionLength = 21
        Me.mskcdTipoContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoContaCorrente.HelpButton = True
        Me.mskcdTipoContaCorrente.KeyPreview = True
        Me.mskcdTipoContaCorrente.Location = New System.Drawing.Point(446, 348)
        Me.mskcdTipoContaCorrente.Mask = "###0"
        Me.mskcdTipoContaCorrente.Name = "mskcdTipoContaCorrente"
        Me.mskcdTipoContaCorrente.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdTipoContaCorrente.Size = New System.Drawing.Size(333, 20)
        Me.mskcdTipoContaCorrente.TabIndex = 34
        '
        'txtDsEmail
        '
        Me.txtDsEmail.Caption = "E-Mail:"
        Me.txtDsEmail.ConsiderNullAsZero = False
        Me.txtDsEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsEmail.KeyPreview = True
        Me.txtDsEmail.Location = New System.Drawing.Point(498, 194)
        Me.txtDsEmail.MaxLength = 40
        Me.txtDsEmail.Name = "txtDsEmail"
        Me.txtDsEmail.Size = New System.Drawing.Size(284, 20)
        Me.txtDsEmail.TabIndex = 16
        '
        'mskcdVerba13Slr
        '
        Me.mskcdVerba13Slr.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdVerba13Slr.Caption = "Verba (13ºSlr):"
        Me.mskcdVerba13Slr.ConsiderNullAsZero = False
        Me.mskcdVerba13Slr.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdVerba13Slr.DescriptionLength = 16
        Me.mskcdVerba13Slr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba13Slr.HelpButton = True
        Me.mskcdVerba13Slr.KeyPreview = True
        Me.mskcdVerba13Slr.Location = New System.Drawing.Point(60, 194)
        Me.mskcdVerba13Slr.Mask = "###0"
        Me.mskcdVerba13Slr.Name = "mskcdVerba13Slr"
        Me.mskcdVerba13Slr.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdVerba13Slr.Size = New System.Drawing.Size(315, 20)
        Me.mskcdVerba13Slr.TabIndex = 15
        '
        'mskcdVerbaFerias
        '
        Me.mskcdVerbaFerias.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdVerbaFerias.Caption = "Verba (Férias):"
        Me.mskcdVerbaFerias.ConsiderNullAsZero = False
        Me.mskcdVerbaFerias.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdVerbaFerias.DescriptionLength = 14
        Me.mskcdVerbaFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaFerias.HelpButton = True
        Me.mskcdVerbaFerias.KeyPreview = True
        Me.mskcdVerbaFerias.Location = New System.Drawing.Point(487, 172)
        Me.mskcdVerbaFerias.Mask = "###0"
        Me.mskcdVerbaFerias.Name = "mskcdVerbaFerias"
        Me.mskcdVerbaFerias.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdVerbaFerias.Size = New System.Drawing.Size(295, 20)
        Me.mskcdVerbaFerias.TabIndex = 14
        '
        'MskDtLimite
        '
        Me.MskDtLimite.Caption = "Data Limite:"
        Me.MskDtLimite.ConsiderNullAsZero = False
        Me.MskDtLimite.DataType = SUControls.SUMaskDataType.Date
        Me.MskDtLimite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtLimite.HelpButton = True
        Me.MskDtLimite.KeyPreview = True
        Me.MskDtLimite.Location = New System.Drawing.Point(347, 150)
        Me.MskDtLimite.Mask = "DD/MM/YYYY"
        Me.MskDtLimite.Name = "MskDtLimite"
        Me.MskDtLimite.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskDtLimite.Size = New System.Drawing.Size(164, 20)
        Me.MskDtLimite.TabIndex = 11
        Me.MskDtLimite.Version = SUControls.SUMaskButton.AllowCalendar
        '
        'MskCdIdadeLimite
        '
        Me.MskCdIdadeLimite.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskCdIdadeLimite.Caption = "Idade Limite:"
        Me.MskCdIdadeLimite.ConsiderNullAsZero = False
        Me.MskCdIdadeLimite.DataType = SUControls.SUMaskDataType.Numeric
        Me.MskCdIdadeLimite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdIdadeLimite.KeyPreview = True
        Me.MskCdIdadeLimite.Location = New System.Drawing.Point(519, 127)
        Me.MskCdIdadeLimite.Mask = "##"
        Me.MskCdIdadeLimite.Name = "MskCdIdadeLimite"
        Me.MskCdIdadeLimite.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskCdIdadeLimite.Size = New System.Drawing.Size(90, 20)
        Me.MskCdIdadeLimite.TabIndex = 9
        '
        'mskcdTexto
        '
        Me.mskcdTexto.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTexto.Caption = "Texto:"
        Me.mskcdTexto.ConsiderNullAsZero = False
        Me.mskcdTexto.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdTexto.DescriptionLength = 16
        Me.mskcdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTexto.HelpButton = True
        Me.mskcdTexto.KeyPreview = True
        Me.mskcdTexto.Location = New System.Drawing.Point(519, 150)
        Me.mskcdTexto.Mask = "#0"
        Me.mskcdTexto.Name = "mskcdTexto"
        Me.mskcdTexto.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdTexto.Size = New System.Drawing.Size(264, 20)
        Me.mskcdTexto.TabIndex = 12
        '
        'CboTpSexo
        '
        Me.CboTpSexo.BackColor = System.Drawing.SystemColors.Control
        Me.CboTpSexo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboTpSexo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboTpSexo.Location = New System.Drawing.Point(136, 127)
        Me.CboTpSexo.Name = "CboTpSexo"
        Me.CboTpSexo.Size = New System.Drawing.Size(93, 21)
        Me.CboTpSexo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.CboTpSexo.TabIndex = 7
        '
        'mskNrCpf
        '
        Me.mskNrCpf.Caption = "CPF:"
        Me.mskNrCpf.ConsiderNullAsZero = False
        Me.mskNrCpf.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrCpf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCpf.KeyPreview = True
        Me.mskNrCpf.Location = New System.Drawing.Point(666, 83)
        Me.mskNrCpf.Mask = "000.000.000-00"
        Me.mskNrCpf.Name = "mskNrCpf"
        Me.mskNrCpf.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrCpf.Size = New System.Drawing.Size(116, 21)
        Me.mskNrCpf.TabIndex = 5
        '
        'mskcdGrauDependencia
        '
        Me.mskcdGrauDependencia.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdGrauDependencia.Caption = "Relação de Dependência:"
        Me.mskcdGrauDependencia.ConsiderNullAsZero = False
        Me.mskcdGrauDependencia.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdGrauDependencia.DescriptionLength = 25
        Me.mskcdGrauDependencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrauDependencia.HelpButton = True
        Me.mskcdGrauDependencia.KeyPreview = True
        Me.mskcdGrauDependencia.Location = New System.Drawing.Point(0, 105)
        Me.mskcdGrauDependencia.Mask = "##"
        Me.mskcdGrauDependencia.Name = "mskcdGrauDependencia"
        Me.mskcdGrauDependencia.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdGrauDependencia.Size = New System.Drawing.Size(463, 20)
        Me.mskcdGrauDependencia.TabIndex = 6
        '
        'mskDtNascimento
        '
        Me.mskDtNascimento.Caption = "Nascto:"
        Me.mskDtNascimento.ConsiderNullAsZero = False
        Me.mskDtNascimento.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtNascimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtNascimento.HelpButton = True
        Me.mskDtNascimento.KeyPreview = True
        Me.mskDtNascimento.Location = New System.Drawing.Point(363, 127)
        Me.mskDtNascimento.Mask = "DD/MM/YYYY"
        Me.mskDtNascimento.Name = "mskDtNascimento"
        Me.mskDtNascimento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtNascimento.Size = New System.Drawing.Size(148, 20)
        Me.mskDtNascimento.TabIndex = 8
        Me.mskDtNascimento.Version = SUControls.SUMaskButton.AllowCalendar
        '
        'MskDtInclusao
        '
        Me.MskDtInclusao.Caption = "Data de Inclusão:"
        Me.MskDtInclusao.ConsiderNullAsZero = False
        Me.MskDtInclusao.DataType = SUControls.SUMaskDataType.Date
        Me.MskDtInclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtInclusao.HelpButton = True
        Me.MskDtInclusao.KeyPreview = True
        Me.MskDtInclusao.Location = New System.Drawing.Point(44, 150)
        Me.MskDtInclusao.Mask = "DD/MM/YYYY"
        Me.MskDtInclusao.Name = "MskDtInclusao"
        Me.MskDtInclusao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskDtInclusao.Size = New System.Drawing.Size(192, 20)
        Me.MskDtInclusao.TabIndex = 10
        Me.MskDtInclusao.Version = SUControls.SUMaskButton.AllowCalendar
        '
        'mskCdVerba
        '
        Me.mskCdVerba.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdVerba.Caption = "Verba (Folha):"
        Me.mskCdVerba.ConsiderNullAsZero = False
        Me.mskCdVerba.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdVerba.DescriptionLength = 16
        Me.mskCdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba.HelpButton = True
        Me.mskCdVerba.KeyPreview = True
        Me.mskCdVerba.Location = New System.Drawing.Point(60, 172)
        Me.mskCdVerba.Mask = "###0"
        Me.mskCdVerba.Name = "mskCdVerba"
        Me.mskCdVerba.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdVerba.Size = New System.Drawing.Size(316, 20)
        Me.mskCdVerba.TabIndex = 13
        '
        'cmdPrimeiroBeneficiario
        '
        Me.cmdPrimeiroBeneficiario.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroBeneficiario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroBeneficiario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroBeneficiario.Image = CType(resources.GetObject("cmdPrimeiroBeneficiario.Image"), System.Drawing.Image)
        Me.cmdPrimeiroBeneficiario.Location = New System.Drawing.Point(186, 83)
        Me.cmdPrimeiroBeneficiario.Name = "cmdPrimeiroBeneficiario"
        Me.cmdPrimeiroBeneficiario.Picture = CType(resources.GetObject("cmdPrimeiroBeneficiario.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroBeneficiario.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroBeneficiario.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroBeneficiario.TabIndex = 44
        Me.cmdPrimeiroBeneficiario.TabStop = False
        Me.cmdPrimeiroBeneficiario.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroBeneficiario.UseVisualStyleBackColor = False
        '
        'cmdProximoBeneficiario
        '
        Me.cmdProximoBeneficiario.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoBeneficiario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoBeneficiario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoBeneficiario.Image = CType(resources.GetObject("cmdProximoBeneficiario.Image"), System.Drawing.Image)
        Me.cmdProximoBeneficiario.Location = New System.Drawing.Point(218, 83)
        Me.cmdProximoBeneficiario.Name = "cmdProximoBeneficiario"
        Me.cmdProximoBeneficiario.Picture = CType(resources.GetObject("cmdProximoBeneficiario.Picture"), System.Drawing.Image)
        Me.cmdProximoBeneficiario.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoBeneficiario.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoBeneficiario.TabIndex = 52
        Me.cmdProximoBeneficiario.TabStop = False
        Me.cmdProximoBeneficiario.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoBeneficiario.UseVisualStyleBackColor = False
        '
        'cmdBeneficiarioAnterior
        '
        Me.cmdBeneficiarioAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdBeneficiarioAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdBeneficiarioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBeneficiarioAnterior.Image = CType(resources.GetObject("cmdBeneficiarioAnterior.Image"), System.Drawing.Image)
        Me.cmdBeneficiarioAnterior.Location = New System.Drawing.Point(201, 83)
        Me.cmdBeneficiarioAnterior.Name = "cmdBeneficiarioAnterior"
        Me.cmdBeneficiarioAnterior.Picture = CType(resources.GetObject("cmdBeneficiarioAnterior.Picture"), System.Drawing.Image)
        Me.cmdBeneficiarioAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdBeneficiarioAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdBeneficiarioAnterior.TabIndex = 45
        Me.cmdBeneficiarioAnterior.TabStop = False
        Me.cmdBeneficiarioAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdBeneficiarioAnterior.UseVisualStyleBackColor = False
        '
        'cmdUltimoBeneficiario
        '
        Me.cmdUltimoBeneficiario.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoBeneficiario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoBeneficiario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoBeneficiario.Image = CType(resources.GetObject("cmdUltimoBeneficiario.Image"), System.Drawing.Image)
        Me.cmdUltimoBeneficiario.Location = New System.Drawing.Point(235, 83)
        Me.cmdUltimoBeneficiario.Name = "cmdUltimoBeneficiario"
        Me.cmdUltimoBeneficiario.Picture = CType(resources.GetObject("cmdUltimoBeneficiario.Picture"), System.Drawing.Image)
        Me.cmdUltimoBeneficiario.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoBeneficiario.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoBeneficiario.TabIndex = 53
        Me.cmdUltimoBeneficiario.TabStop = False
        Me.cmdUltimoBeneficiario.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoBeneficiario.UseVisualStyleBackColor = False
        '
        'txtNmBeneficiario
        '
        Me.txtNmBeneficiario.ConsiderNullAsZero = False
        Me.txtNmBeneficiario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmBeneficiario.KeyPreview = True
        Me.txtNmBeneficiario.Location = New System.Drawing.Point(260, 83)
        Me.txtNmBeneficiario.MaxLength = 60
        Me.txtNmBeneficiario.Name = "txtNmBeneficiario"
        Me.txtNmBeneficiario.Size = New System.Drawing.Size(403, 20)
        Me.txtNmBeneficiario.TabIndex = 4
        '
        'mskCdBeneficiario
        '
        Me.mskCdBeneficiario.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdBeneficiario.Caption = "Beneficiário:"
        Me.mskCdBeneficiario.ConsiderNullAsZero = False
        Me.mskCdBeneficiario.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdBeneficiario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdBeneficiario.HelpButton = True
        Me.mskCdBeneficiario.KeyPreview = True
        Me.mskCdBeneficiario.Location = New System.Drawing.Point(68, 83)
        Me.mskCdBeneficiario.Mask = "###"
        Me.mskCdBeneficiario.Name = "mskCdBeneficiario"
        Me.mskCdBeneficiario.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdBeneficiario.Size = New System.Drawing.Size(119, 20)
        Me.mskCdBeneficiario.TabIndex = 3
        '
        'mskcdTipoContaDOCOP
        '
        Me.mskcdTipoContaDOCOP.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTipoContaDOCOP.Caption = "Tipo da Conta para DOC/OP:"
        Me.mskcdTipoContaDOCOP.ConsiderNullAsZero = False
        Me.mskcdTipoContaDOCOP.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdTipoContaDOCOP.DescriptionLength = 21
        Me.mskcdTipoContaDOCOP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoContaDOCOP.HelpButton = True
        Me.mskcdTipoContaDOCOP.KeyPreview = True
        Me.mskcdTipoContaDOCOP.Location = New System.Drawing.Point(330, 370)
        Me.mskcdTipoContaDOCOP.Mask = "###0"
        Me.mskcdTipoContaDOCOP.Name = "mskcdTipoContaDOCOP"
        Me.mskcdTipoContaDOCOP.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdTipoContaDOCOP.Size = New System.Drawing.Size(449, 20)
        Me.mskcdTipoContaDOCOP.TabIndex = 36
        '
        'Label10001
        '
        Me.Label10001.BackColor = System.Drawing.SystemColors.Control
        Me.Label10001.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label10001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10001.Location = New System.Drawing.Point(566, 220)
        Me.Label10001.Name = "Label10001"
        Me.Label10001.Size = New System.Drawing.Size(49, 13)
        Me.Label10001.TabIndex = 55
        Me.Label10001.Text = "País/UF:"
        Me.Label10001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNmPais
        '
        Me.lblNmPais.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmPais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmPais.Location = New System.Drawing.Point(617, 219)
        Me.lblNmPais.Name = "lblNmPais"
        Me.lblNmPais.Size = New System.Drawing.Size(162, 14)
        Me.lblNmPais.TabIndex = 56
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(388, 286)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(137, 13)
        Me.Label5.TabIndex = 64
        Me.Label5.Text = "Modalidade de Pagamento:"
        '
        'Label1013
        '
        Me.Label1013.AutoSize = True
        Me.Label1013.BackColor = System.Drawing.SystemColors.Control
        Me.Label1013.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label1013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1013.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1013.Location = New System.Drawing.Point(48, 309)
        Me.Label1013.Name = "Label1013"
        Me.Label1013.Size = New System.Drawing.Size(72, 13)
        Me.Label1013.TabIndex = 66
        Me.Label1013.Text = "Banco Conta:"
        Me.Label1013.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1005
        '
        Me.Label1005.BackColor = System.Drawing.SystemColors.Control
        Me.Label1005.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label1005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1005.Location = New System.Drawing.Point(94, 130)
        Me.Label1005.Name = "Label1005"
        Me.Label1005.Size = New System.Drawing.Size(41, 13)
        Me.Label1005.TabIndex = 65
        Me.Label1005.Text = "Sexo:"
        Me.Label1005.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmBeneficiario
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(785, 400)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskCodCredor)
        Me.Controls.Add(Me.panExporta)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.MskNrSegmento)
        Me.Controls.Add(Me.mskNrEndereco)
        Me.Controls.Add(Me.txtCdCidadeLogradouro)
        Me.Controls.Add(Me.MskCdBairro)
        Me.Controls.Add(Me.txtDsEndereco)
        Me.Controls.Add(Me.mskCdLogradouro)
        Me.Controls.Add(Me.mskcdCep)
        Me.Controls.Add(Me.txtDsComplLogradouro)
        Me.Controls.Add(Me.txtNrDDD)
        Me.Controls.Add(Me.txtNrFone)
        Me.Controls.Add(Me.cboPagamentoLiquido)
        Me.Controls.Add(Me.MskNrBancoCheque)
        Me.Controls.Add(Me.mskNrAgenciaCheque)
        Me.Controls.Add(Me.mskNrAgencia)
        Me.Controls.Add(Me.mskNrBanco)
        Me.Controls.Add(Me.txtNrContaCorrente)
        Me.Controls.Add(Me.txtNrDigitoConta)
        Me.Controls.Add(Me.mskcdTipoContaCorrente)
        Me.Controls.Add(Me.txtDsEmail)
        Me.Controls.Add(Me.mskcdVerba13Slr)
        Me.Controls.Add(Me.mskcdVerbaFerias)
        Me.Controls.Add(Me.MskDtLimite)
        Me.Controls.Add(Me.MskCdIdadeLimite)
        Me.Controls.Add(Me.mskcdTexto)
        Me.Controls.Add(Me.CboTpSexo)
        Me.Controls.Add(Me.mskNrCpf)
        Me.Controls.Add(Me.mskcdGrauDependencia)
        Me.Controls.Add(Me.mskDtNascimento)
        Me.Controls.Add(Me.MskDtInclusao)
        Me.Controls.Add(Me.mskCdVerba)
        Me.Controls.Add(Me.cmdPrimeiroBeneficiario)
        Me.Controls.Add(Me.cmdProximoBeneficiario)
        Me.Controls.Add(Me.cmdBeneficiarioAnterior)
        Me.Controls.Add(Me.cmdUltimoBeneficiario)
        Me.Controls.Add(Me.txtNmBeneficiario)
        Me.Controls.Add(Me.mskCdBeneficiario)
        Me.Controls.Add(Me.mskcdTipoContaDOCOP)
        Me.Controls.Add(Me.Label10001)
        Me.Controls.Add(Me.lblNmPais)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1013)
        Me.Controls.Add(Me.Label1005)
        Me.HelpContextID = 141000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(187, 335)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmBeneficiario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Beneficiários de Pensão Judicial"
        CType(Me.mskCodCredor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panExporta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panExporta.ResumeLayout(False)
        Me.fraImprime.ResumeLayout(False)
        Me.fraImprime.PerformLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskNrSegmento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdCidadeLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsComplLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrDDD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrFone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskNrBancoCheque, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrAgenciaCheque, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrBanco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrContaCorrente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrDigitoConta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoContaCorrente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba13Slr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaFerias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtLimite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdIdadeLimite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTexto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCpf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdGrauDependencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtNascimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtInclusao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmBeneficiario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdBeneficiario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoContaDOCOP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents panExporta As SUControls.SUPictureBox
    Public WithEvents chkSomenteValores As SUControls.SUCheckBox
    Public WithEvents cbosqcalculo As SUControls.SUComboBox
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents cmdCancelexporta As SUControls.SUCommandButton
    Public WithEvents cmdOkexporta As SUControls.SUCommandButton
    Public WithEvents fraImprime As SUControls.SUFrame
    Public WithEvents chkordemmodalidade As SUControls.SUCheckBox
    Public WithEvents cboinPagamento As SUControls.SUComboBox
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label1000 As SUControls.SULabel
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents MskNrSegmento As SUControls.SUMask
    Public WithEvents mskNrEndereco As SUControls.SUMask
    Public WithEvents txtCdCidadeLogradouro As SUControls.SUMask
    Public WithEvents MskCdBairro As SUControls.SUMask
    Public WithEvents txtDsEndereco As SUControls.SUMask
    Public WithEvents mskCdLogradouro As SUControls.SUMask
    Public WithEvents mskcdCep As SUControls.SUMask
    Public WithEvents txtDsComplLogradouro As SUControls.SUMask
    Public WithEvents txtNrDDD As SUControls.SUMask
    Public WithEvents txtNrFone As SUControls.SUMask
    Public WithEvents cboPagamentoLiquido As SUControls.SUComboBox
    Public WithEvents MskNrBancoCheque As SUControls.SUMask
    Public WithEvents mskNrAgenciaCheque As SUControls.SUMask
    Public WithEvents mskNrAgencia As SUControls.SUMask
    Public WithEvents mskNrBanco As SUControls.SUMask
    Public WithEvents txtNrContaCorrente As SUControls.SUMask
    Public WithEvents txtNrDigitoConta As SUControls.SUMask
    Public WithEvents mskcdTipoContaCorrente As SUControls.SUMask
    Public WithEvents txtDsEmail As SUControls.SUMask
    Public WithEvents mskcdVerba13Slr As SUControls.SUMask
    Public WithEvents mskcdVerbaFerias As SUControls.SUMask
    Public WithEvents MskDtLimite As SUControls.SUMask
    Public WithEvents MskCdIdadeLimite As SUControls.SUMask
    Public WithEvents mskcdTexto As SUControls.SUMask
    Public WithEvents CboTpSexo As SUControls.SUComboBox
    Public WithEvents mskNrCpf As SUControls.SUMask
    Public WithEvents mskcdGrauDependencia As SUControls.SUMask
    Public WithEvents mskDtNascimento As SUControls.SUMask
    Public WithEvents MskDtInclusao As SUControls.SUMask
    Public WithEvents mskCdVerba As SUControls.SUMask
    Public WithEvents cmdPrimeiroBeneficiario As SUControls.SUFocusButton
    Public WithEvents cmdProximoBeneficiario As SUControls.SUFocusButton
    Public WithEvents cmdBeneficiarioAnterior As SUControls.SUFocusButton
    Public WithEvents cmdUltimoBeneficiario As SUControls.SUFocusButton
    Public WithEvents txtNmBeneficiario As SUControls.SUMask
    Public WithEvents mskCdBeneficiario As SUControls.SUMask
    Public WithEvents mskcdTipoContaDOCOP As SUControls.SUMask
    Public WithEvents Label10001 As SUControls.SULabel
    Public WithEvents lblNmPais As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label1013 As SUControls.SULabel
    Public WithEvents Label1005 As SUControls.SULabel
End Class

Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeraCNABNOVO
    Inherits frmBase

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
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
        Dim SuButtonBarButton12 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeraCNABNOVO))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.picTabs = New SUControls.SUTab()
        Me.pic_Tabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.mskCdConvenio = New SUControls.SUMask()
        Me.mskcdSequencial = New SUControls.SUMask()
        Me.cboInBanco = New SUControls.SUComboBox()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.mskdtMovimento = New SUControls.SUMask()
        Me.txtNmArquivo1 = New SUControls.SUMask()
        Me.mskDtCredito = New SUControls.SUMask()
        Me.txtNrAgenciadebito = New SUControls.SUMask()
        Me.txtDigitoAgencia = New SUControls.SUMask()
        Me.txtDigitoAgenciaConta = New SUControls.SUMask()
        Me.txtNrContaDebito = New SUControls.SUMask()
        Me.txtDigitoConta = New SUControls.SUMask()
        Me.label14 = New SUControls.SULabel()
        Me.label15 = New SUControls.SULabel()
        Me.label16 = New SUControls.SULabel()
        Me.SuFrame1 = New SUControls.SUFrame()
        Me.mskcdBanco = New SUControls.SUMask()
        Me.ocxTipoConta = New SUControls.SUFrame()
        Me.SSChkContaSalario = New SUControls.SUCheckBox()
        Me.SSChkContaPoupanca = New SUControls.SUCheckBox()
        Me.SSChkContaCorrente = New SUControls.SUCheckBox()
        Me.mskcdTipoContaCorrente0 = New SUControls.SUMask()
        Me.mskcdTipoContaCorrente1 = New SUControls.SUMask()
        Me.mskcdTipoContaCorrente2 = New SUControls.SUMask()
        Me.fraCreditoBloqueado = New SUControls.SUFrame()
        Me.chkIgnoraBloqueado = New SUControls.SUCheckBox()
        Me.cboEmissaoBloq = New SUControls.SUComboBox()
        Me.chkAtualizaBloq = New SUControls.SUCheckBox()
        Me.cmdConsultaEspecBloq = New SUControls.SUFocusButton()
        Me.lblSelecao = New SUControls.SULabel()
        Me.fraParcela = New SUControls.SUFrame()
        Me.cboEmissao = New SUControls.SUComboBox()
        Me.chkAtualiza = New SUControls.SUCheckBox()
        Me.cmdDataLiquido = New SUControls.SUFocusButton()
        Me.cmdDataLiquidoAte = New SUControls.SUFocusButton()
        Me.mskDataPagamentoAte = New SUControls.SUMask()
        Me.mskDataPagamentoDe = New SUControls.SUMask()
        Me.label11 = New SUControls.SULabel()
        Me.mskcdAgencia = New SUControls.SUMask()
        Me.pic_Tabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.SuFrame2 = New SUControls.SUFrame()
        Me.cboCodInstrucaoMov = New SUControls.SUComboBox()
        Me.lblCodInstrucaoMov = New SUControls.SULabel()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.pic_Tabs_TabPage0.SuspendLayout()
        CType(Me.mskCdConvenio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdSequencial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmArquivo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtCredito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrAgenciadebito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDigitoAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDigitoAgenciaConta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrContaDebito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDigitoConta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuFrame1.SuspendLayout()
        CType(Me.mskcdBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTipoConta.SuspendLayout()
        CType(Me.mskcdTipoContaCorrente0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoContaCorrente1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoContaCorrente2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraCreditoBloqueado.SuspendLayout()
        Me.fraParcela.SuspendLayout()
        CType(Me.mskDataPagamentoAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataPagamentoDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pic_Tabs_TabPage1.SuspendLayout()
        Me.SuFrame2.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton12.AccessKey = "G"
        SuButtonBarButton12.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton12.Text = "Gera"
        SuButtonBarButton4.AccessKey = "S"
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Seleciona"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.[Default] = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton12)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(775, 39)
        Me.sbbButtonBar.TabIndex = 14
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.pic_Tabs_TabPage0)
        Me.picTabs.Controls.Add(Me.pic_Tabs_TabPage1)
        Me.picTabs.Location = New System.Drawing.Point(0, 32)
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.Size = New System.Drawing.Size(775, 499)
        Me.picTabs.Tab = 0
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 49
        Me.picTabs.TabMaxWidth = 0!
        '
        'pic_Tabs_TabPage0
        '
        Me.pic_Tabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.pic_Tabs_TabPage0.Controls.Add(Me.mskCdConvenio)
        Me.pic_Tabs_TabPage0.Controls.Add(Me.mskcdSequencial)
        Me.pic_Tabs_TabPage0.Controls.Add(Me.cboInBanco)
        Me.pic_Tabs_TabPage0.Controls.Add(Me.cboSqCalculo)
        Me.pic_Tabs_TabPage0.Controls.Add(Me.cboTpCalculo)
        Me.pic_Tabs_TabPage0.Controls.Add(Me.mskdtMovimento)
        Me.pic_Tabs_TabPage0.Controls.Add(Me.txtNmArquivo1)
        Me.pic_Tabs_TabPage0.Controls.Add(Me.mskDtCredito)
        Me.pic_Tabs_TabPage0.Controls.Add(Me.txtNrAgenciadebito)
        Me.pic_Tabs_TabPage0.Controls.Add(Me.txtDigitoAgencia)
        Me.pic_Tabs_TabPage0.Controls.Add(Me.txtDigitoAgenciaConta)
        Me.pic_Tabs_TabPage0.Controls.Add(Me.txtNrContaDebito)
        Me.pic_Tabs_TabPage0.Controls.Add(Me.txtDigitoConta)
        Me.pic_Tabs_TabPage0.Controls.Add(Me.label14)
        Me.pic_Tabs_TabPage0.Controls.Add(Me.label15)
        Me.pic_Tabs_TabPage0.Controls.Add(Me.label16)
        Me.pic_Tabs_TabPage0.Controls.Add(Me.SuFrame1)
        Me.pic_Tabs_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.pic_Tabs_TabPage0.Name = "pic_Tabs_TabPage0"
        Me.pic_Tabs_TabPage0.Padding = New System.Windows.Forms.Padding(3)
        Me.pic_Tabs_TabPage0.Size = New System.Drawing.Size(767, 473)
        Me.pic_Tabs_TabPage0.TabIndex = 0
        Me.pic_Tabs_TabPage0.Text = "Informações de entrada"
        '
        'mskCdConvenio
        '
        Me.mskCdConvenio.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdConvenio.Caption = "Código do Convênio no Banco:"
        Me.mskCdConvenio.ConsiderNullAsZero = False
        Me.mskCdConvenio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdConvenio.KeyPreview = True
        Me.mskCdConvenio.Location = New System.Drawing.Point(43, 118)
        Me.mskCdConvenio.MaxLength = 20
        Me.mskCdConvenio.Name = "mskCdConvenio"
        Me.mskCdConvenio.Size = New System.Drawing.Size(290, 20)
        Me.mskCdConvenio.TabIndex = 57
        '
        'mskcdSequencial
        '
        Me.mskcdSequencial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdSequencial.Caption = "Número Sequencial do Arquivo:"
        Me.mskcdSequencial.DataType = SUControls.SUMaskDataType.Num
        Me.mskcdSequencial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdSequencial.KeyPreview = True
        Me.mskcdSequencial.Location = New System.Drawing.Point(39, 140)
        Me.mskcdSequencial.Mask = "000000"
        Me.mskcdSequencial.Name = "mskcdSequencial"
        Me.mskcdSequencial.Size = New System.Drawing.Size(205, 20)
        Me.mskcdSequencial.TabIndex = 58
        '
        'cboInBanco
        '
        Me.cboInBanco.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInBanco.Location = New System.Drawing.Point(199, 51)
        Me.cboInBanco.Name = "cboInBanco"
        Me.cboInBanco.Size = New System.Drawing.Size(363, 21)
        Me.cboInBanco.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboInBanco.TabIndex = 51
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(461, 28)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(48, 21)
        Me.cboSqCalculo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 50
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(199, 28)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(156, 21)
        Me.cboTpCalculo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 49
        '
        'mskdtMovimento
        '
        Me.mskdtMovimento.Caption = "Competência:"
        Me.mskdtMovimento.ConsiderNullAsZero = False
        Me.mskdtMovimento.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskdtMovimento.Enabled = False
        Me.mskdtMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMovimento.KeyPreview = True
        Me.mskdtMovimento.Location = New System.Drawing.Point(123, 6)
        Me.mskdtMovimento.Mask = "MM/YYYY"
        Me.mskdtMovimento.Name = "mskdtMovimento"
        Me.mskdtMovimento.Scrollbars = SUControls.SUMaskScrollbars.Text
        Me.mskdtMovimento.Size = New System.Drawing.Size(135, 20)
        Me.mskdtMovimento.TabIndex = 47
        '
        'txtNmArquivo1
        '
        Me.txtNmArquivo1.Caption = "Nome do Arquivo:"
        Me.txtNmArquivo1.ConsiderNullAsZero = False
        Me.txtNmArquivo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmArquivo1.HelpButton = True
        Me.txtNmArquivo1.KeyPreview = True
        Me.txtNmArquivo1.Location = New System.Drawing.Point(103, 162)
        Me.txtNmArquivo1.MaxLength = 150
        Me.txtNmArquivo1.Name = "txtNmArquivo1"
        Me.txtNmArquivo1.Size = New System.Drawing.Size(482, 20)
        Me.txtNmArquivo1.TabIndex = 59
        '
        'mskDtCredito
        '
        Me.mskDtCredito.Caption = "Data do Crédito:"
        Me.mskDtCredito.ConsiderNullAsZero = False
        Me.mskDtCredito.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskDtCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCredito.HelpButton = True
        Me.mskDtCredito.KeyPreview = True
        Me.mskDtCredito.Location = New System.Drawing.Point(373, 6)
        Me.mskDtCredito.Mask = "DD/MM/YYYY"
        Me.mskDtCredito.Name = "mskDtCredito"
        Me.mskDtCredito.Scrollbars = SUControls.SUMaskScrollbars.Text
        Me.mskDtCredito.Size = New System.Drawing.Size(190, 20)
        Me.mskDtCredito.TabIndex = 48
        Me.mskDtCredito.Version = SUControls.SUMaskButton.Calendar
        '
        'txtNrAgenciadebito
        '
        Me.txtNrAgenciadebito.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNrAgenciadebito.Caption = "Nr. da Agência de Débito/Díg.:"
        Me.txtNrAgenciadebito.DataType = SUControls.SUMaskDataType.Num
        Me.txtNrAgenciadebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrAgenciadebito.KeyPreview = True
        Me.txtNrAgenciadebito.Location = New System.Drawing.Point(39, 74)
        Me.txtNrAgenciadebito.Mask = "####0"
        Me.txtNrAgenciadebito.Name = "txtNrAgenciadebito"
        Me.txtNrAgenciadebito.Size = New System.Drawing.Size(234, 20)
        Me.txtNrAgenciadebito.TabIndex = 52
        '
        'txtDigitoAgencia
        '
        Me.txtDigitoAgencia.ConsiderNullAsZero = False
        Me.txtDigitoAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDigitoAgencia.KeyPreview = True
        Me.txtDigitoAgencia.Location = New System.Drawing.Point(276, 74)
        Me.txtDigitoAgencia.MaxLength = 1
        Me.txtDigitoAgencia.Name = "txtDigitoAgencia"
        Me.txtDigitoAgencia.Size = New System.Drawing.Size(21, 20)
        Me.txtDigitoAgencia.TabIndex = 53
        '
        'txtDigitoAgenciaConta
        '
        Me.txtDigitoAgenciaConta.Caption = "Díg. da Agência/Conta:"
        Me.txtDigitoAgenciaConta.ConsiderNullAsZero = False
        Me.txtDigitoAgenciaConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDigitoAgenciaConta.KeyPreview = True
        Me.txtDigitoAgenciaConta.Location = New System.Drawing.Point(299, 96)
        Me.txtDigitoAgenciaConta.MaxLength = 1
        Me.txtDigitoAgenciaConta.Name = "txtDigitoAgenciaConta"
        Me.txtDigitoAgenciaConta.Size = New System.Drawing.Size(145, 20)
        Me.txtDigitoAgenciaConta.TabIndex = 56
        '
        'txtNrContaDebito
        '
        Me.txtNrContaDebito.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtNrContaDebito.Caption = "Nr. da Conta de Débito/Díg.:"
        Me.txtNrContaDebito.DataType = SUControls.SUMaskDataType.Num
        Me.txtNrContaDebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrContaDebito.KeyPreview = True
        Me.txtNrContaDebito.Location = New System.Drawing.Point(51, 96)
        Me.txtNrContaDebito.Mask = "###########0"
        Me.txtNrContaDebito.Name = "txtNrContaDebito"
        Me.txtNrContaDebito.Size = New System.Drawing.Size(222, 20)
        Me.txtNrContaDebito.TabIndex = 54
        '
        'txtDigitoConta
        '
        Me.txtDigitoConta.ConsiderNullAsZero = False
        Me.txtDigitoConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDigitoConta.KeyPreview = True
        Me.txtDigitoConta.Location = New System.Drawing.Point(276, 96)
        Me.txtDigitoConta.MaxLength = 1
        Me.txtDigitoConta.Name = "txtDigitoConta"
        Me.txtDigitoConta.Size = New System.Drawing.Size(21, 20)
        Me.txtDigitoConta.TabIndex = 55
        '
        'label14
        '
        Me.label14.BackColor = System.Drawing.SystemColors.Control
        Me.label14.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label14.Location = New System.Drawing.Point(40, 32)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(158, 13)
        Me.label14.TabIndex = 63
        Me.label14.Text = "Tipo de Cálculo:"
        Me.label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label15
        '
        Me.label15.BackColor = System.Drawing.SystemColors.Control
        Me.label15.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label15.Location = New System.Drawing.Point(427, 31)
        Me.label15.Name = "label15"
        Me.label15.Size = New System.Drawing.Size(33, 13)
        Me.label15.TabIndex = 62
        Me.label15.Text = "Seq:"
        Me.label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label16
        '
        Me.label16.BackColor = System.Drawing.SystemColors.Control
        Me.label16.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label16.Location = New System.Drawing.Point(40, 55)
        Me.label16.Name = "label16"
        Me.label16.Size = New System.Drawing.Size(158, 13)
        Me.label16.TabIndex = 61
        Me.label16.Text = "Banco para Transmissão:"
        Me.label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuFrame1
        '
        Me.SuFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.SuFrame1.Controls.Add(Me.mskcdBanco)
        Me.SuFrame1.Controls.Add(Me.ocxTipoConta)
        Me.SuFrame1.Controls.Add(Me.fraCreditoBloqueado)
        Me.SuFrame1.Controls.Add(Me.fraParcela)
        Me.SuFrame1.Controls.Add(Me.mskcdAgencia)
        Me.SuFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuFrame1.Location = New System.Drawing.Point(-3, 180)
        Me.SuFrame1.Name = "SuFrame1"
        Me.SuFrame1.Size = New System.Drawing.Size(764, 289)
        Me.SuFrame1.TabIndex = 60
        Me.SuFrame1.TabStop = False
        Me.SuFrame1.Text = "Seleção:"
        '
        'mskcdBanco
        '
        Me.mskcdBanco.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdBanco.Caption = "Banco:"
        Me.mskcdBanco.ConsiderNullAsZero = False
        Me.mskcdBanco.DataType = SUControls.SUMaskDataType.Num
        Me.mskcdBanco.DescriptionLength = 30
        Me.mskcdBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdBanco.HelpButton = True
        Me.mskcdBanco.KeyPreview = True
        Me.mskcdBanco.Location = New System.Drawing.Point(158, 11)
        Me.mskcdBanco.Mask = "###0"
        Me.mskcdBanco.Name = "mskcdBanco"
        Me.mskcdBanco.Scrollbars = SUControls.SUMaskScrollbars.Text
        Me.mskcdBanco.Size = New System.Drawing.Size(442, 20)
        Me.mskcdBanco.TabIndex = 0
        '
        'ocxTipoConta
        '
        Me.ocxTipoConta.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTipoConta.Controls.Add(Me.SSChkContaSalario)
        Me.ocxTipoConta.Controls.Add(Me.SSChkContaPoupanca)
        Me.ocxTipoConta.Controls.Add(Me.SSChkContaCorrente)
        Me.ocxTipoConta.Controls.Add(Me.mskcdTipoContaCorrente0)
        Me.ocxTipoConta.Controls.Add(Me.mskcdTipoContaCorrente1)
        Me.ocxTipoConta.Controls.Add(Me.mskcdTipoContaCorrente2)
        Me.ocxTipoConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTipoConta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxTipoConta.Location = New System.Drawing.Point(202, 56)
        Me.ocxTipoConta.Name = "ocxTipoConta"
        Me.ocxTipoConta.Size = New System.Drawing.Size(507, 89)
        Me.ocxTipoConta.TabIndex = 2
        Me.ocxTipoConta.TabStop = False
        Me.ocxTipoConta.Text = "Contas a Serem Enviadas"
        '
        'SSChkContaSalario
        '
        Me.SSChkContaSalario.BackColor = System.Drawing.SystemColors.Control
        Me.SSChkContaSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSChkContaSalario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SSChkContaSalario.Location = New System.Drawing.Point(36, 62)
        Me.SSChkContaSalario.Name = "SSChkContaSalario"
        Me.SSChkContaSalario.Size = New System.Drawing.Size(107, 18)
        Me.SSChkContaSalario.TabIndex = 4
        Me.SSChkContaSalario.Text = "Conta Salário"
        Me.SSChkContaSalario.UseVisualStyleBackColor = False
        '
        'SSChkContaPoupanca
        '
        Me.SSChkContaPoupanca.BackColor = System.Drawing.SystemColors.Control
        Me.SSChkContaPoupanca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSChkContaPoupanca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SSChkContaPoupanca.Location = New System.Drawing.Point(36, 40)
        Me.SSChkContaPoupanca.Name = "SSChkContaPoupanca"
        Me.SSChkContaPoupanca.Size = New System.Drawing.Size(135, 18)
        Me.SSChkContaPoupanca.TabIndex = 2
        Me.SSChkContaPoupanca.Text = "Conta Poupança"
        Me.SSChkContaPoupanca.UseVisualStyleBackColor = False
        '
        'SSChkContaCorrente
        '
        Me.SSChkContaCorrente.BackColor = System.Drawing.SystemColors.Control
        Me.SSChkContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSChkContaCorrente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SSChkContaCorrente.Location = New System.Drawing.Point(36, 18)
        Me.SSChkContaCorrente.Name = "SSChkContaCorrente"
        Me.SSChkContaCorrente.Size = New System.Drawing.Size(115, 18)
        Me.SSChkContaCorrente.TabIndex = 0
        Me.SSChkContaCorrente.Text = "Conta Corrente"
        Me.SSChkContaCorrente.UseVisualStyleBackColor = False
        '
        'mskcdTipoContaCorrente0
        '
        Me.mskcdTipoContaCorrente0.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTipoContaCorrente0.Caption = "Tipo da Conta:"
        Me.mskcdTipoContaCorrente0.ConsiderNullAsZero = False
        Me.mskcdTipoContaCorrente0.DataType = SUControls.SUMaskDataType.Num
        Me.mskcdTipoContaCorrente0.DescriptionLength = 18
        Me.mskcdTipoContaCorrente0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoContaCorrente0.HelpButton = True
        Me.mskcdTipoContaCorrente0.KeyPreview = True
        Me.mskcdTipoContaCorrente0.Location = New System.Drawing.Point(164, 18)
        Me.mskcdTipoContaCorrente0.Mask = "###0"
        Me.mskcdTipoContaCorrente0.Name = "mskcdTipoContaCorrente0"
        Me.mskcdTipoContaCorrente0.Scrollbars = SUControls.SUMaskScrollbars.Text
        Me.mskcdTipoContaCorrente0.Size = New System.Drawing.Size(337, 20)
        Me.mskcdTipoContaCorrente0.TabIndex = 1
        '
        'mskcdTipoContaCorrente1
        '
        Me.mskcdTipoContaCorrente1.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTipoContaCorrente1.Caption = "Tipo da Conta:"
        Me.mskcdTipoContaCorrente1.ConsiderNullAsZero = False
        Me.mskcdTipoContaCorrente1.DataType = SUControls.SUMaskDataType.Num
        Me.mskcdTipoContaCorrente1.DescriptionLength = 18
        Me.mskcdTipoContaCorrente1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoContaCorrente1.HelpButton = True
        Me.mskcdTipoContaCorrente1.KeyPreview = True
        Me.mskcdTipoContaCorrente1.Location = New System.Drawing.Point(164, 40)
        Me.mskcdTipoContaCorrente1.Mask = "###0"
        Me.mskcdTipoContaCorrente1.Name = "mskcdTipoContaCorrente1"
        Me.mskcdTipoContaCorrente1.Scrollbars = SUControls.SUMaskScrollbars.Text
        Me.mskcdTipoContaCorrente1.Size = New System.Drawing.Size(337, 20)
        Me.mskcdTipoContaCorrente1.TabIndex = 3
        '
        'mskcdTipoContaCorrente2
        '
        Me.mskcdTipoContaCorrente2.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTipoContaCorrente2.Caption = "Tipo da Conta:"
        Me.mskcdTipoContaCorrente2.ConsiderNullAsZero = False
        Me.mskcdTipoContaCorrente2.DataType = SUControls.SUMaskDataType.Num
        Me.mskcdTipoContaCorrente2.DescriptionLength = 18
        Me.mskcdTipoContaCorrente2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoContaCorrente2.HelpButton = True
        Me.mskcdTipoContaCorrente2.KeyPreview = True
        Me.mskcdTipoContaCorrente2.Location = New System.Drawing.Point(164, 62)
        Me.mskcdTipoContaCorrente2.Mask = "###0"
        Me.mskcdTipoContaCorrente2.Name = "mskcdTipoContaCorrente2"
        Me.mskcdTipoContaCorrente2.Scrollbars = SUControls.SUMaskScrollbars.Text
        Me.mskcdTipoContaCorrente2.Size = New System.Drawing.Size(337, 20)
        Me.mskcdTipoContaCorrente2.TabIndex = 5
        '
        'fraCreditoBloqueado
        '
        Me.fraCreditoBloqueado.BackColor = System.Drawing.SystemColors.Control
        Me.fraCreditoBloqueado.Controls.Add(Me.chkIgnoraBloqueado)
        Me.fraCreditoBloqueado.Controls.Add(Me.cboEmissaoBloq)
        Me.fraCreditoBloqueado.Controls.Add(Me.chkAtualizaBloq)
        Me.fraCreditoBloqueado.Controls.Add(Me.cmdConsultaEspecBloq)
        Me.fraCreditoBloqueado.Controls.Add(Me.lblSelecao)
        Me.fraCreditoBloqueado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCreditoBloqueado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCreditoBloqueado.Location = New System.Drawing.Point(202, 237)
        Me.fraCreditoBloqueado.Name = "fraCreditoBloqueado"
        Me.fraCreditoBloqueado.Size = New System.Drawing.Size(507, 40)
        Me.fraCreditoBloqueado.TabIndex = 4
        Me.fraCreditoBloqueado.TabStop = False
        Me.fraCreditoBloqueado.Text = "Crédito Bloqueado"
        '
        'chkIgnoraBloqueado
        '
        Me.chkIgnoraBloqueado.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnoraBloqueado.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIgnoraBloqueado.Checked = True
        Me.chkIgnoraBloqueado.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIgnoraBloqueado.Enabled = False
        Me.chkIgnoraBloqueado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoraBloqueado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoraBloqueado.Location = New System.Drawing.Point(8, 16)
        Me.chkIgnoraBloqueado.Name = "chkIgnoraBloqueado"
        Me.chkIgnoraBloqueado.Size = New System.Drawing.Size(207, 18)
        Me.chkIgnoraBloqueado.TabIndex = 0
        Me.chkIgnoraBloqueado.Text = "Não Considerar Cad&astro Bloqueado"
        Me.chkIgnoraBloqueado.UseVisualStyleBackColor = False
        '
        'cboEmissaoBloq
        '
        Me.cboEmissaoBloq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmissaoBloq.Enabled = False
        Me.cboEmissaoBloq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEmissaoBloq.Location = New System.Drawing.Point(275, 10)
        Me.cboEmissaoBloq.Name = "cboEmissaoBloq"
        Me.cboEmissaoBloq.Size = New System.Drawing.Size(115, 21)
        Me.cboEmissaoBloq.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboEmissaoBloq.TabIndex = 1
        '
        'chkAtualizaBloq
        '
        Me.chkAtualizaBloq.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualizaBloq.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAtualizaBloq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualizaBloq.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualizaBloq.Location = New System.Drawing.Point(411, 16)
        Me.chkAtualizaBloq.Name = "chkAtualizaBloq"
        Me.chkAtualizaBloq.Size = New System.Drawing.Size(70, 18)
        Me.chkAtualizaBloq.TabIndex = 2
        Me.chkAtualizaBloq.Text = "Atuali&za:"
        Me.chkAtualizaBloq.UseVisualStyleBackColor = False
        '
        'cmdConsultaEspecBloq
        '
        Me.cmdConsultaEspecBloq.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaEspecBloq.Enabled = False
        Me.cmdConsultaEspecBloq.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaEspecBloq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaEspecBloq.Location = New System.Drawing.Point(392, 11)
        Me.cmdConsultaEspecBloq.Name = "cmdConsultaEspecBloq"
        Me.cmdConsultaEspecBloq.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaEspecBloq.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaEspecBloq.TabIndex = 32
        Me.cmdConsultaEspecBloq.TabStop = False
        Me.cmdConsultaEspecBloq.Text = "?"
        Me.cmdConsultaEspecBloq.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaEspecBloq.UseVisualStyleBackColor = False
        '
        'lblSelecao
        '
        Me.lblSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelecao.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblSelecao.Enabled = False
        Me.lblSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelecao.Location = New System.Drawing.Point(221, 14)
        Me.lblSelecao.Name = "lblSelecao"
        Me.lblSelecao.Size = New System.Drawing.Size(52, 13)
        Me.lblSelecao.TabIndex = 1
        Me.lblSelecao.Text = "Seleção:"
        Me.lblSelecao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraParcela
        '
        Me.fraParcela.BackColor = System.Drawing.SystemColors.Control
        Me.fraParcela.Controls.Add(Me.cboEmissao)
        Me.fraParcela.Controls.Add(Me.chkAtualiza)
        Me.fraParcela.Controls.Add(Me.cmdDataLiquido)
        Me.fraParcela.Controls.Add(Me.cmdDataLiquidoAte)
        Me.fraParcela.Controls.Add(Me.mskDataPagamentoAte)
        Me.fraParcela.Controls.Add(Me.mskDataPagamentoDe)
        Me.fraParcela.Controls.Add(Me.label11)
        Me.fraParcela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraParcela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraParcela.Location = New System.Drawing.Point(202, 148)
        Me.fraParcela.Name = "fraParcela"
        Me.fraParcela.Size = New System.Drawing.Size(507, 86)
        Me.fraParcela.TabIndex = 3
        Me.fraParcela.TabStop = False
        Me.fraParcela.Text = "Parcela do Líquido:"
        '
        'cboEmissao
        '
        Me.cboEmissao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEmissao.Location = New System.Drawing.Point(157, 37)
        Me.cboEmissao.Name = "cboEmissao"
        Me.cboEmissao.Size = New System.Drawing.Size(114, 21)
        Me.cboEmissao.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboEmissao.TabIndex = 2
        '
        'chkAtualiza
        '
        Me.chkAtualiza.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualiza.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAtualiza.Enabled = False
        Me.chkAtualiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualiza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualiza.Location = New System.Drawing.Point(50, 64)
        Me.chkAtualiza.Name = "chkAtualiza"
        Me.chkAtualiza.Size = New System.Drawing.Size(121, 18)
        Me.chkAtualiza.TabIndex = 3
        Me.chkAtualiza.Text = "   Atualizar &Parcela:"
        Me.chkAtualiza.UseVisualStyleBackColor = False
        '
        'cmdDataLiquido
        '
        Me.cmdDataLiquido.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDataLiquido.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataLiquido.Location = New System.Drawing.Point(260, 13)
        Me.cmdDataLiquido.Name = "cmdDataLiquido"
        Me.cmdDataLiquido.Size = New System.Drawing.Size(17, 19)
        Me.cmdDataLiquido.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDataLiquido.TabIndex = 1
        Me.cmdDataLiquido.TabStop = False
        Me.cmdDataLiquido.Text = "?"
        Me.cmdDataLiquido.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDataLiquido.UseVisualStyleBackColor = False
        '
        'cmdDataLiquidoAte
        '
        Me.cmdDataLiquidoAte.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDataLiquidoAte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataLiquidoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataLiquidoAte.Location = New System.Drawing.Point(432, 14)
        Me.cmdDataLiquidoAte.Name = "cmdDataLiquidoAte"
        Me.cmdDataLiquidoAte.Size = New System.Drawing.Size(17, 19)
        Me.cmdDataLiquidoAte.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDataLiquidoAte.TabIndex = 3
        Me.cmdDataLiquidoAte.TabStop = False
        Me.cmdDataLiquidoAte.Text = "?"
        Me.cmdDataLiquidoAte.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDataLiquidoAte.UseVisualStyleBackColor = False
        '
        'mskDataPagamentoAte
        '
        Me.mskDataPagamentoAte.Caption = "Até:"
        Me.mskDataPagamentoAte.ConsiderNullAsZero = False
        Me.mskDataPagamentoAte.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskDataPagamentoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPagamentoAte.HelpButton = True
        Me.mskDataPagamentoAte.KeyPreview = True
        Me.mskDataPagamentoAte.Location = New System.Drawing.Point(300, 14)
        Me.mskDataPagamentoAte.Mask = "DD/MM/YYYY"
        Me.mskDataPagamentoAte.Name = "mskDataPagamentoAte"
        Me.mskDataPagamentoAte.Scrollbars = SUControls.SUMaskScrollbars.Text
        Me.mskDataPagamentoAte.Size = New System.Drawing.Size(131, 20)
        Me.mskDataPagamentoAte.TabIndex = 1
        Me.mskDataPagamentoAte.Version = SUControls.SUMaskButton.Calendar
        '
        'mskDataPagamentoDe
        '
        Me.mskDataPagamentoDe.Caption = "Data de Pagamento De:"
        Me.mskDataPagamentoDe.ConsiderNullAsZero = False
        Me.mskDataPagamentoDe.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskDataPagamentoDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataPagamentoDe.HelpButton = True
        Me.mskDataPagamentoDe.KeyPreview = True
        Me.mskDataPagamentoDe.Location = New System.Drawing.Point(33, 13)
        Me.mskDataPagamentoDe.Mask = "DD/MM/YYYY"
        Me.mskDataPagamentoDe.Name = "mskDataPagamentoDe"
        Me.mskDataPagamentoDe.Scrollbars = SUControls.SUMaskScrollbars.Text
        Me.mskDataPagamentoDe.Size = New System.Drawing.Size(227, 20)
        Me.mskDataPagamentoDe.TabIndex = 0
        Me.mskDataPagamentoDe.Version = SUControls.SUMaskButton.Calendar
        '
        'label11
        '
        Me.label11.BackColor = System.Drawing.SystemColors.Control
        Me.label11.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label11.Location = New System.Drawing.Point(77, 41)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(78, 13)
        Me.label11.TabIndex = 38
        Me.label11.Text = "Emissão:"
        Me.label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskcdAgencia
        '
        Me.mskcdAgencia.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdAgencia.Caption = "Agência:"
        Me.mskcdAgencia.ConsiderNullAsZero = False
        Me.mskcdAgencia.DataType = SUControls.SUMaskDataType.Num
        Me.mskcdAgencia.DescriptionLength = 30
        Me.mskcdAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgencia.HelpButton = True
        Me.mskcdAgencia.KeyPreview = True
        Me.mskcdAgencia.Location = New System.Drawing.Point(150, 33)
        Me.mskcdAgencia.Mask = "####0"
        Me.mskcdAgencia.Name = "mskcdAgencia"
        Me.mskcdAgencia.Scrollbars = SUControls.SUMaskScrollbars.Text
        Me.mskcdAgencia.Size = New System.Drawing.Size(450, 20)
        Me.mskcdAgencia.TabIndex = 1
        '
        'pic_Tabs_TabPage1
        '
        Me.pic_Tabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.pic_Tabs_TabPage1.Controls.Add(Me.SuFrame2)
        Me.pic_Tabs_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.pic_Tabs_TabPage1.Name = "pic_Tabs_TabPage1"
        Me.pic_Tabs_TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.pic_Tabs_TabPage1.Size = New System.Drawing.Size(767, 473)
        Me.pic_Tabs_TabPage1.TabIndex = 1
        Me.pic_Tabs_TabPage1.Text = "Parâmetros de layout"
        '
        'SuFrame2
        '
        Me.SuFrame2.Controls.Add(Me.cboCodInstrucaoMov)
        Me.SuFrame2.Controls.Add(Me.lblCodInstrucaoMov)
        Me.SuFrame2.Location = New System.Drawing.Point(6, 6)
        Me.SuFrame2.Name = "SuFrame2"
        Me.SuFrame2.Size = New System.Drawing.Size(753, 65)
        Me.SuFrame2.TabIndex = 2
        Me.SuFrame2.TabStop = False
        Me.SuFrame2.Text = "Parâmetros"
        '
        'cboCodInstrucaoMov
        '
        Me.cboCodInstrucaoMov.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCodInstrucaoMov.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCodInstrucaoMov.Location = New System.Drawing.Point(229, 23)
        Me.cboCodInstrucaoMov.Name = "cboCodInstrucaoMov"
        Me.cboCodInstrucaoMov.Size = New System.Drawing.Size(313, 21)
        Me.cboCodInstrucaoMov.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboCodInstrucaoMov.TabIndex = 64
        '
        'lblCodInstrucaoMov
        '
        Me.lblCodInstrucaoMov.BackColor = System.Drawing.SystemColors.Control
        Me.lblCodInstrucaoMov.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblCodInstrucaoMov.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodInstrucaoMov.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCodInstrucaoMov.Location = New System.Drawing.Point(6, 26)
        Me.lblCodInstrucaoMov.Name = "lblCodInstrucaoMov"
        Me.lblCodInstrucaoMov.Size = New System.Drawing.Size(217, 21)
        Me.lblCodInstrucaoMov.TabIndex = 65
        Me.lblCodInstrucaoMov.Text = "Código de instrução do movimento:"
        Me.lblCodInstrucaoMov.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        'frmGeraCNABNOVO
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(775, 532)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.HelpContextID = 928000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(177, 163)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeraCNABNOVO"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Crédito Bancário Novo"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.pic_Tabs_TabPage0.ResumeLayout(False)
        CType(Me.mskCdConvenio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdSequencial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmArquivo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtCredito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrAgenciadebito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDigitoAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDigitoAgenciaConta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrContaDebito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDigitoConta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuFrame1.ResumeLayout(False)
        CType(Me.mskcdBanco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTipoConta.ResumeLayout(False)
        CType(Me.mskcdTipoContaCorrente0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoContaCorrente1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoContaCorrente2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraCreditoBloqueado.ResumeLayout(False)
        Me.fraParcela.ResumeLayout(False)
        CType(Me.mskDataPagamentoAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataPagamentoDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pic_Tabs_TabPage1.ResumeLayout(False)
        Me.SuFrame2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents picTabs As SUControls.SUTab
    Friend WithEvents pic_Tabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents mskCdConvenio As SUControls.SUMask
    Public WithEvents mskcdSequencial As SUControls.SUMask
    Public WithEvents cboInBanco As SUControls.SUComboBox
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents mskdtMovimento As SUControls.SUMask
    Public WithEvents txtNmArquivo1 As SUControls.SUMask
    Public WithEvents mskDtCredito As SUControls.SUMask
    Public WithEvents txtNrAgenciadebito As SUControls.SUMask
    Public WithEvents txtDigitoAgencia As SUControls.SUMask
    Public WithEvents txtDigitoAgenciaConta As SUControls.SUMask
    Public WithEvents txtNrContaDebito As SUControls.SUMask
    Public WithEvents txtDigitoConta As SUControls.SUMask
    Public WithEvents label14 As SUControls.SULabel
    Public WithEvents label15 As SUControls.SULabel
    Public WithEvents label16 As SUControls.SULabel
    Public WithEvents SuFrame1 As SUControls.SUFrame
    Public WithEvents mskcdBanco As SUControls.SUMask
    Public WithEvents ocxTipoConta As SUControls.SUFrame
    Public WithEvents SSChkContaSalario As SUControls.SUCheckBox
    Public WithEvents SSChkContaPoupanca As SUControls.SUCheckBox
    Public WithEvents SSChkContaCorrente As SUControls.SUCheckBox
    Public WithEvents mskcdTipoContaCorrente0 As SUControls.SUMask
    Public WithEvents mskcdTipoContaCorrente1 As SUControls.SUMask
    Public WithEvents mskcdTipoContaCorrente2 As SUControls.SUMask
    Public WithEvents fraCreditoBloqueado As SUControls.SUFrame
    Public WithEvents chkIgnoraBloqueado As SUControls.SUCheckBox
    Public WithEvents cboEmissaoBloq As SUControls.SUComboBox
    Public WithEvents chkAtualizaBloq As SUControls.SUCheckBox
    Public WithEvents cmdConsultaEspecBloq As SUControls.SUFocusButton
    Public WithEvents lblSelecao As SUControls.SULabel
    Public WithEvents fraParcela As SUControls.SUFrame
    Public WithEvents cboEmissao As SUControls.SUComboBox
    Public WithEvents chkAtualiza As SUControls.SUCheckBox
    Public WithEvents cmdDataLiquido As SUControls.SUFocusButton
    Public WithEvents cmdDataLiquidoAte As SUControls.SUFocusButton
    Public WithEvents mskDataPagamentoAte As SUControls.SUMask
    Public WithEvents mskDataPagamentoDe As SUControls.SUMask
    Public WithEvents label11 As SUControls.SULabel
    Public WithEvents mskcdAgencia As SUControls.SUMask
    Friend WithEvents pic_Tabs_TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents SuFrame2 As SUControls.SUFrame
    Public WithEvents cboCodInstrucaoMov As SUControls.SUComboBox
    Public WithEvents lblCodInstrucaoMov As SUControls.SULabel
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
#End Region

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCadastroSigfis
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Designer Code is required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButtonClass1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButtonClass2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButtonClass3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame1 = New SUControls.SUFrame
        Me.mskConvenioFirmado = New SUControls.SUMask
        Me.msknivelInstrucao = New SUControls.SUMask
        Me.chkRemetidoTCE = New SUControls.SUCheckBox
        Me.chkFirmouDeclaracao = New SUControls.SUCheckBox
        Me.MskDtEfetivacao = New SUControls.SUMask
        Me.txtFundLegal = New SUControls.SUMask
        Me.lblGrauInstrucao = New SUControls.SULabel
        Me.lblGrauInstru = New SUControls.SULabel
        Me.Label3_002 = New SUControls.SULabel
        Me.Label3_003 = New SUControls.SULabel
        Me.mskDtRescisao = New SUControls.SUMask
        Me.mskDtAdmissao = New SUControls.SUMask
        Me.MskDtNumerica = New SUControls.SUMask
        Me.Frame3D1_000 = New SUControls.SUFrame
        Me.txtNrConcurso = New SUControls.SUMask
        Me.txtNrProcesso = New SUControls.SUMask
        Me.Label3_001 = New SUControls.SULabel
        Me.Label3_008 = New SUControls.SULabel
        Me.mskSqContrato = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblLocal = New SUControls.SULabel
        Me.Label5 = New SUControls.SULabel
        Me.lblFilial = New SUControls.SULabel
        Me.Label3_000 = New SUControls.SULabel
        Me.lblLota = New SUControls.SULabel
        Me.Label1_003 = New SUControls.SULabel
        Me.Frame1.SuspendLayout()
        CType(Me.mskConvenioFirmado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknivelInstrucao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtEfetivacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFundLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1_000.SuspendLayout()
        CType(Me.txtNrConcurso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.mskConvenioFirmado)
        Me.Frame1.Controls.Add(Me.msknivelInstrucao)
        Me.Frame1.Controls.Add(Me.chkRemetidoTCE)
        Me.Frame1.Controls.Add(Me.chkFirmouDeclaracao)
        Me.Frame1.Controls.Add(Me.MskDtEfetivacao)
        Me.Frame1.Controls.Add(Me.txtFundLegal)
        Me.Frame1.Controls.Add(Me.lblGrauInstrucao)
        Me.Frame1.Controls.Add(Me.lblGrauInstru)
        Me.Frame1.Controls.Add(Me.Label3_002)
        Me.Frame1.Controls.Add(Me.Label3_003)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(42, 252)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(580, 192)
        Me.Frame1.TabIndex = 28
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Dados da Deliberação-212"
        '
        'mskConvenioFirmado
        '
        Me.mskConvenioFirmado.Caption = "Convênio Firmado:"
        Me.mskConvenioFirmado.ConsiderNullAsZero = False
        Me.mskConvenioFirmado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskConvenioFirmado.KeyPreview = True
        Me.mskConvenioFirmado.Location = New System.Drawing.Point(71, 158)
        Me.mskConvenioFirmado.MaxLength = 100
        Me.mskConvenioFirmado.Name = "mskConvenioFirmado"
        Me.mskConvenioFirmado.Size = New System.Drawing.Size(499, 20)
        Me.mskConvenioFirmado.TabIndex = 34
        '
        'msknivelInstrucao
        '
        Me.msknivelInstrucao.Alignment = SUControls.SUMaskAlignment.sbAlignLeft
        Me.msknivelInstrucao.Caption = "Nível do Grau de Instrução:"
        Me.msknivelInstrucao.ConsiderNullAsZero = False
        Me.msknivelInstrucao.DataType = SUControls.SUMaskDataType.sbDataTypeString
        Me.msknivelInstrucao.DescriptionLength = 30
        Me.msknivelInstrucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknivelInstrucao.HelpButton = True
        Me.msknivelInstrucao.KeyPreview = True
        Me.msknivelInstrucao.Location = New System.Drawing.Point(27, 131)
        Me.msknivelInstrucao.Mask = "###0"
        Me.msknivelInstrucao.Name = "msknivelInstrucao"
        Me.msknivelInstrucao.Size = New System.Drawing.Size(537, 20)
        Me.msknivelInstrucao.TabIndex = 33
        '
        'chkRemetidoTCE
        '
        Me.chkRemetidoTCE.BackColor = System.Drawing.SystemColors.Control
        Me.chkRemetidoTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemetidoTCE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRemetidoTCE.Location = New System.Drawing.Point(272, 71)
        Me.chkRemetidoTCE.Name = "chkRemetidoTCE"
        Me.chkRemetidoTCE.Size = New System.Drawing.Size(171, 33)
        Me.chkRemetidoTCE.TabIndex = 32
        Me.chkRemetidoTCE.Text = "&Remetido ao TCE"
        Me.chkRemetidoTCE.UseVisualStyleBackColor = False
        '
        'chkFirmouDeclaracao
        '
        Me.chkFirmouDeclaracao.BackColor = System.Drawing.SystemColors.Control
        Me.chkFirmouDeclaracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFirmouDeclaracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFirmouDeclaracao.Location = New System.Drawing.Point(52, 72)
        Me.chkFirmouDeclaracao.Name = "chkFirmouDeclaracao"
        Me.chkFirmouDeclaracao.Size = New System.Drawing.Size(203, 33)
        Me.chkFirmouDeclaracao.TabIndex = 31
        Me.chkFirmouDeclaracao.Text = "&Firmou Declaração de Acumulação"
        Me.chkFirmouDeclaracao.UseVisualStyleBackColor = False
        '
        'MskDtEfetivacao
        '
        Me.MskDtEfetivacao.ConsiderNullAsZero = False
        Me.MskDtEfetivacao.DataType = SUControls.SUMaskDataType.sbDataTypeDate
        Me.MskDtEfetivacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtEfetivacao.KeyPreview = True
        Me.MskDtEfetivacao.Location = New System.Drawing.Point(166, 24)
        Me.MskDtEfetivacao.Mask = "DD/MM/YYYY"
        Me.MskDtEfetivacao.Name = "MskDtEfetivacao"
        Me.MskDtEfetivacao.Scrollbars = SUControls.SUMaskScrollbars.sbScrollbarsHorizontal
        Me.MskDtEfetivacao.Size = New System.Drawing.Size(81, 20)
        Me.MskDtEfetivacao.TabIndex = 29
        '
        'txtFundLegal
        '
        Me.txtFundLegal.ConsiderNullAsZero = False
        Me.txtFundLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFundLegal.KeyPreview = True
        Me.txtFundLegal.Location = New System.Drawing.Point(166, 49)
        Me.txtFundLegal.MaxLength = 100
        Me.txtFundLegal.Name = "txtFundLegal"
        Me.txtFundLegal.Size = New System.Drawing.Size(402, 20)
        Me.txtFundLegal.TabIndex = 30
        '
        'lblGrauInstrucao
        '
        Me.lblGrauInstrucao.BackColor = System.Drawing.SystemColors.Control
        Me.lblGrauInstrucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrauInstrucao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrauInstrucao.Location = New System.Drawing.Point(168, 106)
        Me.lblGrauInstrucao.Name = "lblGrauInstrucao"
        Me.lblGrauInstrucao.Size = New System.Drawing.Size(393, 17)
        Me.lblGrauInstrucao.TabIndex = 38
        '
        'lblGrauInstru
        '
        Me.lblGrauInstru.BackColor = System.Drawing.SystemColors.Control
        Me.lblGrauInstru.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrauInstru.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrauInstru.Location = New System.Drawing.Point(67, 106)
        Me.lblGrauInstru.Name = "lblGrauInstru"
        Me.lblGrauInstru.Size = New System.Drawing.Size(96, 19)
        Me.lblGrauInstru.TabIndex = 37
        Me.lblGrauInstru.Text = "Grau de instrução:"
        '
        'Label3_002
        '
        Me.Label3_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_002.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_002.Location = New System.Drawing.Point(25, 29)
        Me.Label3_002.Name = "Label3_002"
        Me.Label3_002.Size = New System.Drawing.Size(135, 17)
        Me.Label3_002.TabIndex = 36
        Me.Label3_002.Text = "Data de Efetivação:"
        Me.Label3_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3_003
        '
        Me.Label3_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_003.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_003.Location = New System.Drawing.Point(24, 54)
        Me.Label3_003.Name = "Label3_003"
        Me.Label3_003.Size = New System.Drawing.Size(135, 17)
        Me.Label3_003.TabIndex = 35
        Me.Label3_003.Text = "Fundamentação Legal:"
        Me.Label3_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskDtRescisao
        '
        Me.mskDtRescisao.Caption = "Data de Rescisão:"
        Me.mskDtRescisao.ConsiderNullAsZero = False
        Me.mskDtRescisao.DataType = SUControls.SUMaskDataType.sbDataTypeDate
        Me.mskDtRescisao.Enabled = False
        Me.mskDtRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRescisao.KeyPreview = True
        Me.mskDtRescisao.Location = New System.Drawing.Point(454, 89)
        Me.mskDtRescisao.Mask = "DD/MM/YYYY"
        Me.mskDtRescisao.Name = "mskDtRescisao"
        Me.mskDtRescisao.Scrollbars = SUControls.SUMaskScrollbars.sbScrollbarsHorizontal
        Me.mskDtRescisao.Size = New System.Drawing.Size(177, 20)
        Me.mskDtRescisao.TabIndex = 5
        Me.mskDtRescisao.TabStop = False
        '
        'mskDtAdmissao
        '
        Me.mskDtAdmissao.ConsiderNullAsZero = False
        Me.mskDtAdmissao.DataType = SUControls.SUMaskDataType.sbDataTypeDate
        Me.mskDtAdmissao.Enabled = False
        Me.mskDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAdmissao.KeyPreview = True
        Me.mskDtAdmissao.Location = New System.Drawing.Point(549, 65)
        Me.mskDtAdmissao.Mask = "DD/MM/YYYY"
        Me.mskDtAdmissao.Name = "mskDtAdmissao"
        Me.mskDtAdmissao.Scrollbars = SUControls.SUMaskScrollbars.sbScrollbarsHorizontal
        Me.mskDtAdmissao.Size = New System.Drawing.Size(81, 20)
        Me.mskDtAdmissao.TabIndex = 6
        Me.mskDtAdmissao.TabStop = False
        '
        'MskDtNumerica
        '
        Me.MskDtNumerica.ConsiderNullAsZero = False
        Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.sbDataTypeDate
        Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtNumerica.KeyPreview = True
        Me.MskDtNumerica.Location = New System.Drawing.Point(545, 136)
        Me.MskDtNumerica.Mask = "DD/MM/YYYY"
        Me.MskDtNumerica.Name = "MskDtNumerica"
        Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.sbScrollbarsHorizontal
        Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
        Me.MskDtNumerica.TabIndex = 7
        Me.MskDtNumerica.Visible = False
        '
        'Frame3D1_000
        '
        Me.Frame3D1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_000.Controls.Add(Me.txtNrConcurso)
        Me.Frame3D1_000.Controls.Add(Me.txtNrProcesso)
        Me.Frame3D1_000.Controls.Add(Me.Label3_001)
        Me.Frame3D1_000.Controls.Add(Me.Label3_008)
        Me.Frame3D1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_000.Location = New System.Drawing.Point(40, 160)
        Me.Frame3D1_000.Name = "Frame3D1_000"
        Me.Frame3D1_000.Size = New System.Drawing.Size(581, 79)
        Me.Frame3D1_000.TabIndex = 3
        Me.Frame3D1_000.TabStop = False
        Me.Frame3D1_000.Text = "Dados do SIGFIS"
        '
        'txtNrConcurso
        '
        Me.txtNrConcurso.ConsiderNullAsZero = False
        Me.txtNrConcurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrConcurso.KeyPreview = True
        Me.txtNrConcurso.Location = New System.Drawing.Point(166, 45)
        Me.txtNrConcurso.MaxLength = 16
        Me.txtNrConcurso.Name = "txtNrConcurso"
        Me.txtNrConcurso.Size = New System.Drawing.Size(146, 20)
        Me.txtNrConcurso.TabIndex = 4
        '
        'txtNrProcesso
        '
        Me.txtNrProcesso.ConsiderNullAsZero = False
        Me.txtNrProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrProcesso.KeyPreview = True
        Me.txtNrProcesso.Location = New System.Drawing.Point(166, 20)
        Me.txtNrProcesso.MaxLength = 16
        Me.txtNrProcesso.Name = "txtNrProcesso"
        Me.txtNrProcesso.Size = New System.Drawing.Size(146, 20)
        Me.txtNrProcesso.TabIndex = 3
        '
        'Label3_001
        '
        Me.Label3_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_001.Location = New System.Drawing.Point(26, 50)
        Me.Label3_001.Name = "Label3_001"
        Me.Label3_001.Size = New System.Drawing.Size(135, 17)
        Me.Label3_001.TabIndex = 9
        Me.Label3_001.Text = "Número do Concurso:"
        Me.Label3_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3_008
        '
        Me.Label3_008.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_008.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_008.Location = New System.Drawing.Point(12, 25)
        Me.Label3_008.Name = "Label3_008"
        Me.Label3_008.Size = New System.Drawing.Size(149, 17)
        Me.Label3_008.TabIndex = 10
        Me.Label3_008.Text = "Número do Processo do TCE:"
        Me.Label3_008.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.sbDataTypeString
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(204, 64)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.sbScrollbarsHorizontal
        Me.mskSqContrato.Size = New System.Drawing.Size(75, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(51, 41)
        Me.txtNmFuncionario.MaxLength = 30
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(456, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(43, 64)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButtonClass1.AccessKey = "G"
        SUButtonBarButtonClass1.Default = True
        SUButtonBarButtonClass1.Text = "Grava"
        SUButtonBarButtonClass2.AccessKey = "E"
        SUButtonBarButtonClass2.CausesValidation = False
        SUButtonBarButtonClass2.Default = True
        SUButtonBarButtonClass2.Text = "Exclui"
        SUButtonBarButtonClass3.AccessKey = "L"
        SUButtonBarButtonClass3.CausesValidation = False
        SUButtonBarButtonClass3.Default = True
        SUButtonBarButtonClass3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButtonClass1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButtonClass2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButtonClass3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(634, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'lblLocal
        '
        Me.lblLocal.BackColor = System.Drawing.SystemColors.Control
        Me.lblLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLocal.Location = New System.Drawing.Point(99, 106)
        Me.lblLocal.Name = "lblLocal"
        Me.lblLocal.Size = New System.Drawing.Size(357, 15)
        Me.lblLocal.TabIndex = 18
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(28, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 17)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "Filial/Local:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFilial
        '
        Me.lblFilial.BackColor = System.Drawing.SystemColors.Control
        Me.lblFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFilial.Location = New System.Drawing.Point(99, 91)
        Me.lblFilial.Name = "lblFilial"
        Me.lblFilial.Size = New System.Drawing.Size(357, 15)
        Me.lblFilial.TabIndex = 26
        '
        'Label3_000
        '
        Me.Label3_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_000.Location = New System.Drawing.Point(41, 126)
        Me.Label3_000.Name = "Label3_000"
        Me.Label3_000.Size = New System.Drawing.Size(55, 17)
        Me.Label3_000.TabIndex = 27
        Me.Label3_000.Text = "Lotação:"
        Me.Label3_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLota
        '
        Me.lblLota.BackColor = System.Drawing.SystemColors.Control
        Me.lblLota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLota.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLota.Location = New System.Drawing.Point(99, 128)
        Me.lblLota.Name = "lblLota"
        Me.lblLota.Size = New System.Drawing.Size(357, 15)
        Me.lblLota.TabIndex = 19
        '
        'Label1_003
        '
        Me.Label1_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_003.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_003.Location = New System.Drawing.Point(445, 66)
        Me.Label1_003.Name = "Label1_003"
        Me.Label1_003.Size = New System.Drawing.Size(100, 17)
        Me.Label1_003.TabIndex = 24
        Me.Label1_003.Text = "Data de Admissão:"
        Me.Label1_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCadastroSigfis
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(634, 457)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.mskDtRescisao)
        Me.Controls.Add(Me.mskDtAdmissao)
        Me.Controls.Add(Me.MskDtNumerica)
        Me.Controls.Add(Me.Frame3D1_000)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.lblLocal)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblFilial)
        Me.Controls.Add(Me.Label3_000)
        Me.Controls.Add(Me.lblLota)
        Me.Controls.Add(Me.Label1_003)
        Me.HelpContextID = 217000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(192, 244)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCadastroSigfis"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Manutenção Cadastral"
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskConvenioFirmado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknivelInstrucao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtEfetivacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFundLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1_000.ResumeLayout(False)
        CType(Me.txtNrConcurso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrProcesso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskConvenioFirmado As SUControls.SUMask
    Public WithEvents msknivelInstrucao As SUControls.SUMask
    Public WithEvents chkRemetidoTCE As SUControls.SUCheckBox
    Public WithEvents chkFirmouDeclaracao As SUControls.SUCheckBox
    Public WithEvents MskDtEfetivacao As SUControls.SUMask
    Public WithEvents txtFundLegal As SUControls.SUMask
    Public WithEvents lblGrauInstrucao As SUControls.SULabel
    Public WithEvents lblGrauInstru As SUControls.SULabel
    Public WithEvents Label3_002 As SUControls.SULabel
    Public WithEvents Label3_003 As SUControls.SULabel
    Public WithEvents mskDtRescisao As SUControls.SUMask
    Public WithEvents mskDtAdmissao As SUControls.SUMask
    Public WithEvents MskDtNumerica As SUControls.SUMask
    Public WithEvents Frame3D1_000 As SUControls.SUFrame
    Public WithEvents txtNrConcurso As SUControls.SUMask
    Public WithEvents txtNrProcesso As SUControls.SUMask
    Public WithEvents Label3_001 As SUControls.SULabel
    Public WithEvents Label3_008 As SUControls.SULabel
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblLocal As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents lblFilial As SUControls.SULabel
    Public WithEvents Label3_000 As SUControls.SULabel
    Public WithEvents lblLota As SUControls.SULabel
    Public WithEvents Label1_003 As SUControls.SULabel
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFuncionario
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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton
        Me.fraAssistidos_001 = New SUControls.SUFrame
        Me.mskNivelCargo = New SUControls.SUMask
        Me.mskDtRescisao = New SUControls.SUMask
        Me.mskcdFuncaoCargo = New SUControls.SUMask
        Me.mskCdCargo = New SUControls.SUMask
        Me.mskNrCarteiraprof = New SUControls.SUMask
        Me.txtSgEstadoCarteira = New SUControls.SUMask
        Me.txtNrSerieCarteiraProf = New SUControls.SUMask
        Me.mskNrPis = New SUControls.SUMask
        Me.optFem = New SUControls.SUOptionButton
        Me.optMasc = New SUControls.SUOptionButton
        Me.mskdtAdmissao = New SUControls.SUMask
        Me.mskDtNascimento = New SUControls.SUMask
        Me.Label1_041 = New SUControls.SULabel
        Me.mskSqContrato = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.fraAssistidos_001.SuspendLayout()
        CType(Me.mskNivelCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFuncaoCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCarteiraprof, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSgEstadoCarteira, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrSerieCarteiraProf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrPis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtNascimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(347, 62)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 34
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'fraAssistidos_001
        '
        Me.fraAssistidos_001.BackColor = System.Drawing.SystemColors.Control
        Me.fraAssistidos_001.Controls.Add(Me.mskNivelCargo)
        Me.fraAssistidos_001.Controls.Add(Me.mskDtRescisao)
        Me.fraAssistidos_001.Controls.Add(Me.mskcdFuncaoCargo)
        Me.fraAssistidos_001.Controls.Add(Me.mskCdCargo)
        Me.fraAssistidos_001.Controls.Add(Me.mskNrCarteiraprof)
        Me.fraAssistidos_001.Controls.Add(Me.txtSgEstadoCarteira)
        Me.fraAssistidos_001.Controls.Add(Me.txtNrSerieCarteiraProf)
        Me.fraAssistidos_001.Controls.Add(Me.mskNrPis)
        Me.fraAssistidos_001.Controls.Add(Me.optFem)
        Me.fraAssistidos_001.Controls.Add(Me.optMasc)
        Me.fraAssistidos_001.Controls.Add(Me.mskdtAdmissao)
        Me.fraAssistidos_001.Controls.Add(Me.mskDtNascimento)
        Me.fraAssistidos_001.Controls.Add(Me.Label1_041)
        Me.fraAssistidos_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAssistidos_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAssistidos_001.Location = New System.Drawing.Point(0, 90)
        Me.fraAssistidos_001.Name = "fraAssistidos_001"
        Me.fraAssistidos_001.Size = New System.Drawing.Size(614, 211)
        Me.fraAssistidos_001.TabIndex = 6
        Me.fraAssistidos_001.TabStop = False
        Me.fraAssistidos_001.Text = "Dados para PPP"
        '
        'mskNivelCargo
        '
        Me.mskNivelCargo.Caption = "Nível:"
        Me.mskNivelCargo.ConsiderNullAsZero = False
        Me.mskNivelCargo.DataType = SUControls.SUMaskDataType.suNumber
        Me.mskNivelCargo.DescriptionLength = 30
        Me.mskNivelCargo.Enabled = False
        Me.mskNivelCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNivelCargo.KeyPreview = True
        Me.mskNivelCargo.Location = New System.Drawing.Point(128, 156)
        Me.mskNivelCargo.Mask = "####"
        Me.mskNivelCargo.Name = "mskNivelCargo"
        Me.mskNivelCargo.Scrollbars = SUControls.SUMaskScrollbars.suNoScrollbar
        Me.mskNivelCargo.Size = New System.Drawing.Size(418, 20)
        Me.mskNivelCargo.TabIndex = 12
        '
        'mskDtRescisao
        '
        Me.mskDtRescisao.ConsiderNullAsZero = False
        Me.mskDtRescisao.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtRescisao.Enabled = False
        Me.mskDtRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRescisao.KeyPreview = True
        Me.mskDtRescisao.Location = New System.Drawing.Point(260, 41)
        Me.mskDtRescisao.Mask = "DD/MM/YYYY"
        Me.mskDtRescisao.Name = "mskDtRescisao"
        Me.mskDtRescisao.Scrollbars = SUControls.SUMaskScrollbars.suNoScrollbar
        Me.mskDtRescisao.Size = New System.Drawing.Size(81, 20)
        Me.mskDtRescisao.TabIndex = 5
        Me.mskDtRescisao.TabStop = False
        '
        'mskcdFuncaoCargo
        '
        Me.mskcdFuncaoCargo.Caption = "Função Cargo:"
        Me.mskcdFuncaoCargo.ConsiderNullAsZero = False
        Me.mskcdFuncaoCargo.DescriptionLength = 27
        Me.mskcdFuncaoCargo.Enabled = False
        Me.mskcdFuncaoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFuncaoCargo.KeyPreview = True
        Me.mskcdFuncaoCargo.Location = New System.Drawing.Point(87, 180)
        Me.mskcdFuncaoCargo.MaxLength = 6
        Me.mskcdFuncaoCargo.Name = "mskcdFuncaoCargo"
        Me.mskcdFuncaoCargo.Scrollbars = SUControls.SUMaskScrollbars.suNoScrollbar
        Me.mskcdFuncaoCargo.Size = New System.Drawing.Size(459, 20)
        Me.mskcdFuncaoCargo.TabIndex = 14
        '
        'mskCdCargo
        '
        Me.mskCdCargo.Caption = "Cargo:"
        Me.mskCdCargo.ConsiderNullAsZero = False
        Me.mskCdCargo.DataType = SUControls.SUMaskDataType.suNumber
        Me.mskCdCargo.DescriptionLength = 30
        Me.mskCdCargo.Enabled = False
        Me.mskCdCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCargo.KeyPreview = True
        Me.mskCdCargo.Location = New System.Drawing.Point(127, 132)
        Me.mskCdCargo.Mask = "####"
        Me.mskCdCargo.Name = "mskCdCargo"
        Me.mskCdCargo.Scrollbars = SUControls.SUMaskScrollbars.suNoScrollbar
        Me.mskCdCargo.Size = New System.Drawing.Size(419, 20)
        Me.mskCdCargo.TabIndex = 13
        '
        'mskNrCarteiraprof
        '
        Me.mskNrCarteiraprof.Caption = "CTPS Nro/Série/UF:"
        Me.mskNrCarteiraprof.ConsiderNullAsZero = False
        Me.mskNrCarteiraprof.DataType = SUControls.SUMaskDataType.suNumber
        Me.mskNrCarteiraprof.Enabled = False
        Me.mskNrCarteiraprof.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCarteiraprof.KeyPreview = True
        Me.mskNrCarteiraprof.Location = New System.Drawing.Point(59, 108)
        Me.mskNrCarteiraprof.Mask = "#######"
        Me.mskNrCarteiraprof.Name = "mskNrCarteiraprof"
        Me.mskNrCarteiraprof.Scrollbars = SUControls.SUMaskScrollbars.suNoScrollbar
        Me.mskNrCarteiraprof.Size = New System.Drawing.Size(173, 20)
        Me.mskNrCarteiraprof.TabIndex = 9
        '
        'txtSgEstadoCarteira
        '
        Me.txtSgEstadoCarteira.ConsiderNullAsZero = False
        Me.txtSgEstadoCarteira.Enabled = False
        Me.txtSgEstadoCarteira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSgEstadoCarteira.KeyPreview = True
        Me.txtSgEstadoCarteira.Location = New System.Drawing.Point(283, 108)
        Me.txtSgEstadoCarteira.MaxLength = 2
        Me.txtSgEstadoCarteira.Name = "txtSgEstadoCarteira"
        Me.txtSgEstadoCarteira.Size = New System.Drawing.Size(33, 20)
        Me.txtSgEstadoCarteira.TabIndex = 11
        Me.txtSgEstadoCarteira.Text = " "
        '
        'txtNrSerieCarteiraProf
        '
        Me.txtNrSerieCarteiraProf.ConsiderNullAsZero = False
        Me.txtNrSerieCarteiraProf.Enabled = False
        Me.txtNrSerieCarteiraProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrSerieCarteiraProf.KeyPreview = True
        Me.txtNrSerieCarteiraProf.Location = New System.Drawing.Point(231, 108)
        Me.txtNrSerieCarteiraProf.MaxLength = 5
        Me.txtNrSerieCarteiraProf.Name = "txtNrSerieCarteiraProf"
        Me.txtNrSerieCarteiraProf.Size = New System.Drawing.Size(53, 20)
        Me.txtNrSerieCarteiraProf.TabIndex = 10
        '
        'mskNrPis
        '
        Me.mskNrPis.Caption = "NIT(PIS/PASEP):"
        Me.mskNrPis.ConsiderNullAsZero = False
        Me.mskNrPis.DataType = SUControls.SUMaskDataType.suNumber
        Me.mskNrPis.Enabled = False
        Me.mskNrPis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPis.KeyPreview = True
        Me.mskNrPis.Location = New System.Drawing.Point(75, 86)
        Me.mskNrPis.Mask = "###########"
        Me.mskNrPis.Name = "mskNrPis"
        Me.mskNrPis.Scrollbars = SUControls.SUMaskScrollbars.suNoScrollbar
        Me.mskNrPis.Size = New System.Drawing.Size(201, 20)
        Me.mskNrPis.TabIndex = 8
        '
        'optFem
        '
        Me.optFem.BackColor = System.Drawing.SystemColors.Control
        Me.optFem.Enabled = False
        Me.optFem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFem.Location = New System.Drawing.Point(255, 66)
        Me.optFem.Name = "optFem"
        Me.optFem.Size = New System.Drawing.Size(99, 18)
        Me.optFem.TabIndex = 7
        Me.optFem.TabStop = True
        Me.optFem.Text = "Feminin&o"
        Me.optFem.UseVisualStyleBackColor = False
        '
        'optMasc
        '
        Me.optMasc.BackColor = System.Drawing.SystemColors.Control
        Me.optMasc.Enabled = False
        Me.optMasc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMasc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMasc.Location = New System.Drawing.Point(167, 66)
        Me.optMasc.Name = "optMasc"
        Me.optMasc.Size = New System.Drawing.Size(91, 18)
        Me.optMasc.TabIndex = 6
        Me.optMasc.TabStop = True
        Me.optMasc.Text = "&Masculino"
        Me.optMasc.UseVisualStyleBackColor = False
        '
        'mskdtAdmissao
        '
        Me.mskdtAdmissao.Caption = "Data Admissão/Rescisão:"
        Me.mskdtAdmissao.ConsiderNullAsZero = False
        Me.mskdtAdmissao.DataType = SUControls.SUMaskDataType.suDate
        Me.mskdtAdmissao.Enabled = False
        Me.mskdtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAdmissao.KeyPreview = True
        Me.mskdtAdmissao.Location = New System.Drawing.Point(35, 41)
        Me.mskdtAdmissao.Mask = "DD/MM/YYYY"
        Me.mskdtAdmissao.Name = "mskdtAdmissao"
        Me.mskdtAdmissao.Scrollbars = SUControls.SUMaskScrollbars.suNoScrollbar
        Me.mskdtAdmissao.Size = New System.Drawing.Size(213, 20)
        Me.mskdtAdmissao.TabIndex = 4
        Me.mskdtAdmissao.TabStop = False
        '
        'mskDtNascimento
        '
        Me.mskDtNascimento.Caption = "Data Nascimento:"
        Me.mskDtNascimento.ConsiderNullAsZero = False
        Me.mskDtNascimento.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtNascimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtNascimento.KeyPreview = True
        Me.mskDtNascimento.Location = New System.Drawing.Point(71, 16)
        Me.mskDtNascimento.Mask = "DD/MM/YYYY"
        Me.mskDtNascimento.Name = "mskDtNascimento"
        Me.mskDtNascimento.Scrollbars = SUControls.SUMaskScrollbars.suNoScrollbar
        Me.mskDtNascimento.Size = New System.Drawing.Size(177, 20)
        Me.mskDtNascimento.TabIndex = 3
        Me.mskDtNascimento.TabStop = False
        '
        'Label1_041
        '
        Me.Label1_041.AutoSize = True
        Me.Label1_041.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_041.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_041.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_041.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_041.Location = New System.Drawing.Point(131, 68)
        Me.Label1_041.Name = "Label1_041"
        Me.Label1_041.Size = New System.Drawing.Size(34, 13)
        Me.Label1_041.TabIndex = 32
        Me.Label1_041.Text = "Sexo:"
        Me.Label1_041.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.suNumber
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(265, 62)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.suNoScrollbar
        Me.mskSqContrato.Size = New System.Drawing.Size(76, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Nome:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(126, 39)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(448, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(110, 62)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "L"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(615, 39)
        Me.sbbButtonBar.TabIndex = 28
        '
        'frmFuncionario
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(615, 302)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.fraAssistidos_001)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.HelpContextID = 321000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(268, 240)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFuncionario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Trabalhador"
        Me.fraAssistidos_001.ResumeLayout(False)
        Me.fraAssistidos_001.PerformLayout()
        CType(Me.mskNivelCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFuncaoCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCarteiraprof, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSgEstadoCarteira, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrSerieCarteiraProf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrPis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtNascimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents fraAssistidos_001 As SUControls.SUFrame
    Public WithEvents mskNivelCargo As SUControls.SUMask
    Public WithEvents mskDtRescisao As SUControls.SUMask
    Public WithEvents mskcdFuncaoCargo As SUControls.SUMask
    Public WithEvents mskCdCargo As SUControls.SUMask
    Public WithEvents mskNrCarteiraprof As SUControls.SUMask
    Public WithEvents txtSgEstadoCarteira As SUControls.SUMask
    Public WithEvents txtNrSerieCarteiraProf As SUControls.SUMask
    Public WithEvents mskNrPis As SUControls.SUMask
    Public WithEvents optFem As SUControls.SUOptionButton
    Public WithEvents optMasc As SUControls.SUOptionButton
    Public WithEvents mskdtAdmissao As SUControls.SUMask
    Public WithEvents mskDtNascimento As SUControls.SUMask
    Public WithEvents Label1_041 As SUControls.SULabel
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class

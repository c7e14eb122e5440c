<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBloqueiaCredito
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
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBloqueiaCredito))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.pnlImprime = New SUControls.SUPictureBox()
        Me.chkImprimeBloqueado_002 = New SUControls.SUCheckBox()
        Me.chkImprimeDt_002 = New SUControls.SUCheckBox()
        Me.chkImprimeDt_001 = New SUControls.SUCheckBox()
        Me.chkImprimeDt_000 = New SUControls.SUCheckBox()
        Me.chkImprimeBloqueado_001 = New SUControls.SUCheckBox()
        Me.chkImprimeBloqueado_000 = New SUControls.SUCheckBox()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.mskDtInicioDe = New SUControls.SUMask()
        Me.mskDtFimAte = New SUControls.SUMask()
        Me.mskDtpagamento2 = New SUControls.SUMask()
        Me.FraMatricula = New SUControls.SUFrame()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.fraDados = New SUControls.SUFrame()
        Me.frmPara = New SUControls.SUFrame()
        Me.chkCancela_000 = New SUControls.SUCheckBox()
        Me.CmdBotaoConsultaEspecificaData_000 = New SUControls.SUFocusButton()
        Me.CmdBotaoConsultaEspecificaMotivo_000 = New SUControls.SUFocusButton()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.mskDtInicio = New SUControls.SUMask()
        Me.mskDtFim = New SUControls.SUMask()
        Me.txtDsMotivo_000 = New SUControls.SUMask()
        Me.msknrOcorrencia = New SUControls.SUMask()
        Me.frmDe = New SUControls.SUFrame()
        Me.chkData_003 = New SUControls.SUCheckBox()
        Me.chkBloqueado = New SUControls.SUCheckBox()
        Me.chkEnviado = New SUControls.SUCheckBox()
        Me.chkCancela_001 = New SUControls.SUCheckBox()
        Me.CmdBotaoConsultaEspecificaData_001 = New SUControls.SUFocusButton()
        Me.CmdBotaoConsultaEspecificaMotivo_001 = New SUControls.SUFocusButton()
        Me.chkData_002 = New SUControls.SUCheckBox()
        Me.chkData_001 = New SUControls.SUCheckBox()
        Me.chkData_000 = New SUControls.SUCheckBox()
        Me.mskDtDe = New SUControls.SUMask()
        Me.mskDtAte = New SUControls.SUMask()
        Me.txtDsMotivo_001 = New SUControls.SUMask()
        Me.fraInformar = New SUControls.SUFrame()
        Me.optBloqueio = New SUControls.SUOptionButton()
        Me.optSeleciona = New SUControls.SUOptionButton()
        Me.optMatricula = New SUControls.SUOptionButton()
        Me.fraGera = New SUControls.SUFrame()
        Me.chkSubstitui = New SUControls.SUCheckBox()
        Me.chkgera = New SUControls.SUCheckBox()
        Me.trgDataControl = New SUControls.SUGrid()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.trgMovimento = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.pnlImprime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlImprime.SuspendLayout()
        CType(Me.mskDtInicioDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFimAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtpagamento2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraMatricula.SuspendLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDados.SuspendLayout()
        Me.frmPara.SuspendLayout()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsMotivo_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrOcorrencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmDe.SuspendLayout()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsMotivo_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraInformar.SuspendLayout()
        Me.fraGera.SuspendLayout()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlImprime
        '
        Me.pnlImprime.Appearance = VBLibrary.VB6AppearanceConstants.Flat
        Me.pnlImprime.BackColor = System.Drawing.SystemColors.Control
        Me.pnlImprime.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.pnlImprime.Controls.Add(Me.chkImprimeBloqueado_002)
        Me.pnlImprime.Controls.Add(Me.chkImprimeDt_002)
        Me.pnlImprime.Controls.Add(Me.chkImprimeDt_001)
        Me.pnlImprime.Controls.Add(Me.chkImprimeDt_000)
        Me.pnlImprime.Controls.Add(Me.chkImprimeBloqueado_001)
        Me.pnlImprime.Controls.Add(Me.chkImprimeBloqueado_000)
        Me.pnlImprime.Controls.Add(Me.cmdCancela)
        Me.pnlImprime.Controls.Add(Me.cmdOK)
        Me.pnlImprime.Controls.Add(Me.mskDtInicioDe)
        Me.pnlImprime.Controls.Add(Me.mskDtFimAte)
        Me.pnlImprime.Controls.Add(Me.mskDtpagamento2)
        Me.pnlImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlImprime.ForeColor = System.Drawing.SystemColors.Control
        Me.pnlImprime.Location = New System.Drawing.Point(406, 271)
        Me.pnlImprime.Name = "pnlImprime"
        Me.pnlImprime.Size = New System.Drawing.Size(465, 185)
        Me.pnlImprime.TabIndex = 30
        Me.pnlImprime.Visible = False
        '
        'chkImprimeBloqueado_002
        '
        Me.chkImprimeBloqueado_002.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeBloqueado_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeBloqueado_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeBloqueado_002.Location = New System.Drawing.Point(368, 24)
        Me.chkImprimeBloqueado_002.Name = "chkImprimeBloqueado_002"
        Me.chkImprimeBloqueado_002.Size = New System.Drawing.Size(103, 18)
        Me.chkImprimeBloqueado_002.TabIndex = 33
        Me.chkImprimeBloqueado_002.Text = "Cancela&do"
        Me.chkImprimeBloqueado_002.UseVisualStyleBackColor = False
        '
        'chkImprimeDt_002
        '
        Me.chkImprimeDt_002.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeDt_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeDt_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeDt_002.Location = New System.Drawing.Point(368, 128)
        Me.chkImprimeDt_002.Name = "chkImprimeDt_002"
        Me.chkImprimeDt_002.Size = New System.Drawing.Size(103, 18)
        Me.chkImprimeDt_002.TabIndex = 39
        Me.chkImprimeDt_002.Text = "Dt. &Geração"
        Me.chkImprimeDt_002.UseVisualStyleBackColor = False
        '
        'chkImprimeDt_001
        '
        Me.chkImprimeDt_001.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeDt_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeDt_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeDt_001.Location = New System.Drawing.Point(248, 128)
        Me.chkImprimeDt_001.Name = "chkImprimeDt_001"
        Me.chkImprimeDt_001.Size = New System.Drawing.Size(103, 18)
        Me.chkImprimeDt_001.TabIndex = 38
        Me.chkImprimeDt_001.Text = "Dt. &Fim"
        Me.chkImprimeDt_001.UseVisualStyleBackColor = False
        '
        'chkImprimeDt_000
        '
        Me.chkImprimeDt_000.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeDt_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeDt_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeDt_000.Location = New System.Drawing.Point(136, 128)
        Me.chkImprimeDt_000.Name = "chkImprimeDt_000"
        Me.chkImprimeDt_000.Size = New System.Drawing.Size(103, 18)
        Me.chkImprimeDt_000.TabIndex = 37
        Me.chkImprimeDt_000.Text = "Dt. &Início"
        Me.chkImprimeDt_000.UseVisualStyleBackColor = False
        '
        'chkImprimeBloqueado_001
        '
        Me.chkImprimeBloqueado_001.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeBloqueado_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeBloqueado_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeBloqueado_001.Location = New System.Drawing.Point(248, 24)
        Me.chkImprimeBloqueado_001.Name = "chkImprimeBloqueado_001"
        Me.chkImprimeBloqueado_001.Size = New System.Drawing.Size(103, 18)
        Me.chkImprimeBloqueado_001.TabIndex = 32
        Me.chkImprimeBloqueado_001.Text = "&Desbloqueado"
        Me.chkImprimeBloqueado_001.UseVisualStyleBackColor = False
        '
        'chkImprimeBloqueado_000
        '
        Me.chkImprimeBloqueado_000.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeBloqueado_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeBloqueado_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeBloqueado_000.Location = New System.Drawing.Point(136, 24)
        Me.chkImprimeBloqueado_000.Name = "chkImprimeBloqueado_000"
        Me.chkImprimeBloqueado_000.Size = New System.Drawing.Size(87, 18)
        Me.chkImprimeBloqueado_000.TabIndex = 31
        Me.chkImprimeBloqueado_000.Text = "&Bloqueado"
        Me.chkImprimeBloqueado_000.UseVisualStyleBackColor = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(368, 156)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(81, 21)
        Me.cmdCancela.TabIndex = 41
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(266, 157)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(81, 21)
        Me.cmdOK.TabIndex = 40
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'mskDtInicioDe
        '
        Me.mskDtInicioDe.Caption = "Dt. De/Até:"
        Me.mskDtInicioDe.ConsiderNullAsZero = False
        Me.mskDtInicioDe.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtInicioDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicioDe.KeyPreview = True
        Me.mskDtInicioDe.Location = New System.Drawing.Point(72, 91)
        Me.mskDtInicioDe.Mask = "DD/MM/YYYY"
        Me.mskDtInicioDe.Name = "mskDtInicioDe"
        Me.mskDtInicioDe.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtInicioDe.Size = New System.Drawing.Size(146, 20)
        Me.mskDtInicioDe.TabIndex = 35
        '
        'mskDtFimAte
        '
        Me.mskDtFimAte.ConsiderNullAsZero = False
        Me.mskDtFimAte.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtFimAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFimAte.KeyPreview = True
        Me.mskDtFimAte.Location = New System.Drawing.Point(228, 91)
        Me.mskDtFimAte.Mask = "DD/MM/YYYY"
        Me.mskDtFimAte.Name = "mskDtFimAte"
        Me.mskDtFimAte.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtFimAte.Size = New System.Drawing.Size(82, 20)
        Me.mskDtFimAte.TabIndex = 36
        '
        'mskDtpagamento2
        '
        Me.mskDtpagamento2.Caption = "Data de Referência:"
        Me.mskDtpagamento2.ConsiderNullAsZero = False
        Me.mskDtpagamento2.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtpagamento2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtpagamento2.KeyPreview = True
        Me.mskDtpagamento2.Location = New System.Drawing.Point(32, 54)
        Me.mskDtpagamento2.Mask = "DD/MM/YYYY"
        Me.mskDtpagamento2.Name = "mskDtpagamento2"
        Me.mskDtpagamento2.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtpagamento2.Size = New System.Drawing.Size(185, 20)
        Me.mskDtpagamento2.TabIndex = 34
        '
        'FraMatricula
        '
        Me.FraMatricula.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.FraMatricula.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.FraMatricula.Controls.Add(Me.mskSqContrato)
        Me.FraMatricula.Controls.Add(Me.txtNmFuncionario)
        Me.FraMatricula.Controls.Add(Me.txtCdMatricula)
        Me.FraMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraMatricula.Location = New System.Drawing.Point(6, 83)
        Me.FraMatricula.Name = "FraMatricula"
        Me.FraMatricula.Size = New System.Drawing.Size(781, 151)
        Me.FraMatricula.TabIndex = 5
        Me.FraMatricula.TabStop = False
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(304, 41)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 29
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(222, 41)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskSqContrato.Size = New System.Drawing.Size(76, 20)
        Me.mskSqContrato.TabIndex = 7
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(64, 13)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(451, 20)
        Me.txtNmFuncionario.TabIndex = 5
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(56, 41)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 6
        '
        'fraDados
        '
        Me.fraDados.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.fraDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraDados.Controls.Add(Me.frmPara)
        Me.fraDados.Controls.Add(Me.frmDe)
        Me.fraDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDados.Location = New System.Drawing.Point(6, 83)
        Me.fraDados.Name = "fraDados"
        Me.fraDados.Size = New System.Drawing.Size(781, 151)
        Me.fraDados.TabIndex = 18
        Me.fraDados.TabStop = False
        Me.fraDados.Text = "Lançamento"
        '
        'frmPara
        '
        Me.frmPara.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.frmPara.BackColor = System.Drawing.SystemColors.Control
        Me.frmPara.Controls.Add(Me.chkCancela_000)
        Me.frmPara.Controls.Add(Me.CmdBotaoConsultaEspecificaData_000)
        Me.frmPara.Controls.Add(Me.CmdBotaoConsultaEspecificaMotivo_000)
        Me.frmPara.Controls.Add(Me.mskdtCompetencia)
        Me.frmPara.Controls.Add(Me.mskDtInicio)
        Me.frmPara.Controls.Add(Me.mskDtFim)
        Me.frmPara.Controls.Add(Me.txtDsMotivo_000)
        Me.frmPara.Controls.Add(Me.msknrOcorrencia)
        Me.frmPara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmPara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmPara.Location = New System.Drawing.Point(8, 86)
        Me.frmPara.Name = "frmPara"
        Me.frmPara.Size = New System.Drawing.Size(767, 59)
        Me.frmPara.TabIndex = 19
        Me.frmPara.TabStop = False
        Me.frmPara.Text = "Para"
        '
        'chkCancela_000
        '
        Me.chkCancela_000.BackColor = System.Drawing.SystemColors.Control
        Me.chkCancela_000.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCancela_000.Enabled = False
        Me.chkCancela_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCancela_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCancela_000.Location = New System.Drawing.Point(676, 12)
        Me.chkCancela_000.Name = "chkCancela_000"
        Me.chkCancela_000.Size = New System.Drawing.Size(87, 18)
        Me.chkCancela_000.TabIndex = 23
        Me.chkCancela_000.Text = "Cancela&do"
        Me.chkCancela_000.UseVisualStyleBackColor = False
        '
        'CmdBotaoConsultaEspecificaData_000
        '
        Me.CmdBotaoConsultaEspecificaData_000.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecificaData_000.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecificaData_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecificaData_000.Location = New System.Drawing.Point(190, 12)
        Me.CmdBotaoConsultaEspecificaData_000.Name = "CmdBotaoConsultaEspecificaData_000"
        Me.CmdBotaoConsultaEspecificaData_000.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecificaData_000.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecificaData_000.TabIndex = 62
        Me.CmdBotaoConsultaEspecificaData_000.TabStop = False
        Me.CmdBotaoConsultaEspecificaData_000.Text = "?"
        Me.CmdBotaoConsultaEspecificaData_000.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecificaData_000.UseVisualStyleBackColor = False
        '
        'CmdBotaoConsultaEspecificaMotivo_000
        '
        Me.CmdBotaoConsultaEspecificaMotivo_000.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecificaMotivo_000.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecificaMotivo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecificaMotivo_000.Location = New System.Drawing.Point(637, 36)
        Me.CmdBotaoConsultaEspecificaMotivo_000.Name = "CmdBotaoConsultaEspecificaMotivo_000"
        Me.CmdBotaoConsultaEspecificaMotivo_000.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecificaMotivo_000.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecificaMotivo_000.TabIndex = 61
        Me.CmdBotaoConsultaEspecificaMotivo_000.TabStop = False
        Me.CmdBotaoConsultaEspecificaMotivo_000.Text = "?"
        Me.CmdBotaoConsultaEspecificaMotivo_000.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecificaMotivo_000.UseVisualStyleBackColor = False
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Data de Referência:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpButton = True
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(4, 12)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtCompetencia.Size = New System.Drawing.Size(185, 20)
        Me.mskdtCompetencia.TabIndex = 19
        Me.mskdtCompetencia.Version = SUControls.SUMaskButton.Calendar
        '
        'mskDtInicio
        '
        Me.mskDtInicio.Caption = "Data de Início/Fim:"
        Me.mskDtInicio.ConsiderNullAsZero = False
        Me.mskDtInicio.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicio.KeyPreview = True
        Me.mskDtInicio.Location = New System.Drawing.Point(274, 11)
        Me.mskDtInicio.Mask = "DD/MM/YYYY"
        Me.mskDtInicio.Name = "mskDtInicio"
        Me.mskDtInicio.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtInicio.Size = New System.Drawing.Size(182, 20)
        Me.mskDtInicio.TabIndex = 20
        '
        'mskDtFim
        '
        Me.mskDtFim.ConsiderNullAsZero = False
        Me.mskDtFim.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFim.KeyPreview = True
        Me.mskDtFim.Location = New System.Drawing.Point(458, 11)
        Me.mskDtFim.Mask = "DD/MM/YYYY"
        Me.mskDtFim.Name = "mskDtFim"
        Me.mskDtFim.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtFim.Size = New System.Drawing.Size(82, 20)
        Me.mskDtFim.TabIndex = 21
        '
        'txtDsMotivo_000
        '
        Me.txtDsMotivo_000.Caption = "Motivo:"
        Me.txtDsMotivo_000.ConsiderNullAsZero = False
        Me.txtDsMotivo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsMotivo_000.KeyPreview = True
        Me.txtDsMotivo_000.Location = New System.Drawing.Point(64, 35)
        Me.txtDsMotivo_000.MaxLength = 150
        Me.txtDsMotivo_000.Name = "txtDsMotivo_000"
        Me.txtDsMotivo_000.Size = New System.Drawing.Size(572, 20)
        Me.txtDsMotivo_000.TabIndex = 24
        '
        'msknrOcorrencia
        '
        Me.msknrOcorrencia.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrOcorrencia.Caption = "Núm. de Dias:"
        Me.msknrOcorrencia.ConsiderNullAsZero = False
        Me.msknrOcorrencia.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrOcorrencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrOcorrencia.KeyPreview = True
        Me.msknrOcorrencia.Location = New System.Drawing.Point(550, 11)
        Me.msknrOcorrencia.Mask = "###0"
        Me.msknrOcorrencia.Name = "msknrOcorrencia"
        Me.msknrOcorrencia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrOcorrencia.Size = New System.Drawing.Size(117, 20)
        Me.msknrOcorrencia.TabIndex = 22
        '
        'frmDe
        '
        Me.frmDe.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.frmDe.BackColor = System.Drawing.SystemColors.Control
        Me.frmDe.Controls.Add(Me.chkData_003)
        Me.frmDe.Controls.Add(Me.chkBloqueado)
        Me.frmDe.Controls.Add(Me.chkEnviado)
        Me.frmDe.Controls.Add(Me.chkCancela_001)
        Me.frmDe.Controls.Add(Me.CmdBotaoConsultaEspecificaData_001)
        Me.frmDe.Controls.Add(Me.CmdBotaoConsultaEspecificaMotivo_001)
        Me.frmDe.Controls.Add(Me.chkData_002)
        Me.frmDe.Controls.Add(Me.chkData_001)
        Me.frmDe.Controls.Add(Me.chkData_000)
        Me.frmDe.Controls.Add(Me.mskDtDe)
        Me.frmDe.Controls.Add(Me.mskDtAte)
        Me.frmDe.Controls.Add(Me.txtDsMotivo_001)
        Me.frmDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmDe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmDe.Location = New System.Drawing.Point(8, 14)
        Me.frmDe.Name = "frmDe"
        Me.frmDe.Size = New System.Drawing.Size(767, 71)
        Me.frmDe.TabIndex = 8
        Me.frmDe.TabStop = False
        Me.frmDe.Text = "De"
        '
        'chkData_003
        '
        Me.chkData_003.BackColor = System.Drawing.SystemColors.Control
        Me.chkData_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkData_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkData_003.Location = New System.Drawing.Point(584, 14)
        Me.chkData_003.Name = "chkData_003"
        Me.chkData_003.Size = New System.Drawing.Size(95, 18)
        Me.chkData_003.TabIndex = 13
        Me.chkData_003.Text = "Data de En&vio"
        Me.chkData_003.UseVisualStyleBackColor = False
        '
        'chkBloqueado
        '
        Me.chkBloqueado.BackColor = System.Drawing.SystemColors.Control
        Me.chkBloqueado.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBloqueado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBloqueado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBloqueado.Location = New System.Drawing.Point(680, 48)
        Me.chkBloqueado.Name = "chkBloqueado"
        Me.chkBloqueado.Size = New System.Drawing.Size(83, 18)
        Me.chkBloqueado.TabIndex = 17
        Me.chkBloqueado.Text = "Bloquead&o"
        Me.chkBloqueado.UseVisualStyleBackColor = False
        '
        'chkEnviado
        '
        Me.chkEnviado.BackColor = System.Drawing.SystemColors.Control
        Me.chkEnviado.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEnviado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnviado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnviado.Location = New System.Drawing.Point(691, 31)
        Me.chkEnviado.Name = "chkEnviado"
        Me.chkEnviado.Size = New System.Drawing.Size(72, 18)
        Me.chkEnviado.TabIndex = 16
        Me.chkEnviado.Text = "Envi&ado"
        Me.chkEnviado.UseVisualStyleBackColor = False
        '
        'chkCancela_001
        '
        Me.chkCancela_001.BackColor = System.Drawing.SystemColors.Control
        Me.chkCancela_001.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCancela_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCancela_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCancela_001.Location = New System.Drawing.Point(680, 14)
        Me.chkCancela_001.Name = "chkCancela_001"
        Me.chkCancela_001.Size = New System.Drawing.Size(83, 18)
        Me.chkCancela_001.TabIndex = 15
        Me.chkCancela_001.Text = "&Cancelado"
        Me.chkCancela_001.UseVisualStyleBackColor = False
        '
        'CmdBotaoConsultaEspecificaData_001
        '
        Me.CmdBotaoConsultaEspecificaData_001.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecificaData_001.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecificaData_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecificaData_001.Location = New System.Drawing.Point(279, 12)
        Me.CmdBotaoConsultaEspecificaData_001.Name = "CmdBotaoConsultaEspecificaData_001"
        Me.CmdBotaoConsultaEspecificaData_001.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecificaData_001.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecificaData_001.TabIndex = 63
        Me.CmdBotaoConsultaEspecificaData_001.TabStop = False
        Me.CmdBotaoConsultaEspecificaData_001.Text = "?"
        Me.CmdBotaoConsultaEspecificaData_001.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecificaData_001.UseVisualStyleBackColor = False
        '
        'CmdBotaoConsultaEspecificaMotivo_001
        '
        Me.CmdBotaoConsultaEspecificaMotivo_001.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecificaMotivo_001.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecificaMotivo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecificaMotivo_001.Location = New System.Drawing.Point(637, 36)
        Me.CmdBotaoConsultaEspecificaMotivo_001.Name = "CmdBotaoConsultaEspecificaMotivo_001"
        Me.CmdBotaoConsultaEspecificaMotivo_001.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecificaMotivo_001.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecificaMotivo_001.TabIndex = 59
        Me.CmdBotaoConsultaEspecificaMotivo_001.TabStop = False
        Me.CmdBotaoConsultaEspecificaMotivo_001.Text = "?"
        Me.CmdBotaoConsultaEspecificaMotivo_001.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecificaMotivo_001.UseVisualStyleBackColor = False
        '
        'chkData_002
        '
        Me.chkData_002.BackColor = System.Drawing.SystemColors.Control
        Me.chkData_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkData_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkData_002.Location = New System.Drawing.Point(504, 14)
        Me.chkData_002.Name = "chkData_002"
        Me.chkData_002.Size = New System.Drawing.Size(83, 18)
        Me.chkData_002.TabIndex = 12
        Me.chkData_002.Text = "Data de &Fim"
        Me.chkData_002.UseVisualStyleBackColor = False
        '
        'chkData_001
        '
        Me.chkData_001.BackColor = System.Drawing.SystemColors.Control
        Me.chkData_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkData_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkData_001.Location = New System.Drawing.Point(412, 14)
        Me.chkData_001.Name = "chkData_001"
        Me.chkData_001.Size = New System.Drawing.Size(95, 18)
        Me.chkData_001.TabIndex = 11
        Me.chkData_001.Text = "Data de I&nício"
        Me.chkData_001.UseVisualStyleBackColor = False
        '
        'chkData_000
        '
        Me.chkData_000.BackColor = System.Drawing.SystemColors.Control
        Me.chkData_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkData_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkData_000.Location = New System.Drawing.Point(296, 14)
        Me.chkData_000.Name = "chkData_000"
        Me.chkData_000.Size = New System.Drawing.Size(123, 18)
        Me.chkData_000.TabIndex = 10
        Me.chkData_000.Text = "Data de Refe&rência"
        Me.chkData_000.UseVisualStyleBackColor = False
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data De/Até:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(35, 12)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtDe.Size = New System.Drawing.Size(157, 20)
        Me.mskDtDe.TabIndex = 8
        '
        'mskDtAte
        '
        Me.mskDtAte.ConsiderNullAsZero = False
        Me.mskDtAte.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.KeyPreview = True
        Me.mskDtAte.Location = New System.Drawing.Point(194, 12)
        Me.mskDtAte.Mask = "DD/MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtAte.Size = New System.Drawing.Size(82, 20)
        Me.mskDtAte.TabIndex = 9
        '
        'txtDsMotivo_001
        '
        Me.txtDsMotivo_001.Caption = "Motivo:"
        Me.txtDsMotivo_001.ConsiderNullAsZero = False
        Me.txtDsMotivo_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsMotivo_001.KeyPreview = True
        Me.txtDsMotivo_001.Location = New System.Drawing.Point(63, 35)
        Me.txtDsMotivo_001.MaxLength = 150
        Me.txtDsMotivo_001.Name = "txtDsMotivo_001"
        Me.txtDsMotivo_001.Size = New System.Drawing.Size(572, 20)
        Me.txtDsMotivo_001.TabIndex = 14
        '
        'fraInformar
        '
        Me.fraInformar.BackColor = System.Drawing.SystemColors.Control
        Me.fraInformar.Controls.Add(Me.optBloqueio)
        Me.fraInformar.Controls.Add(Me.optSeleciona)
        Me.fraInformar.Controls.Add(Me.optMatricula)
        Me.fraInformar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInformar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraInformar.Location = New System.Drawing.Point(6, 37)
        Me.fraInformar.Name = "fraInformar"
        Me.fraInformar.Size = New System.Drawing.Size(381, 45)
        Me.fraInformar.TabIndex = 0
        Me.fraInformar.TabStop = False
        Me.fraInformar.Text = "Lançamento por"
        '
        'optBloqueio
        '
        Me.optBloqueio.BackColor = System.Drawing.SystemColors.Control
        Me.optBloqueio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBloqueio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBloqueio.Location = New System.Drawing.Point(128, 22)
        Me.optBloqueio.Name = "optBloqueio"
        Me.optBloqueio.Size = New System.Drawing.Size(78, 18)
        Me.optBloqueio.TabIndex = 1
        Me.optBloqueio.Text = "&Bloqueio"
        Me.optBloqueio.UseVisualStyleBackColor = False
        '
        'optSeleciona
        '
        Me.optSeleciona.BackColor = System.Drawing.SystemColors.Control
        Me.optSeleciona.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSeleciona.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSeleciona.Location = New System.Drawing.Point(240, 22)
        Me.optSeleciona.Name = "optSeleciona"
        Me.optSeleciona.Size = New System.Drawing.Size(124, 18)
        Me.optSeleciona.TabIndex = 2
        Me.optSeleciona.Text = "Blo&queio/Seleciona"
        Me.optSeleciona.UseVisualStyleBackColor = False
        '
        'optMatricula
        '
        Me.optMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.optMatricula.Checked = True
        Me.optMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMatricula.Location = New System.Drawing.Point(9, 22)
        Me.optMatricula.Name = "optMatricula"
        Me.optMatricula.Size = New System.Drawing.Size(89, 18)
        Me.optMatricula.TabIndex = 0
        Me.optMatricula.TabStop = True
        Me.optMatricula.Text = "&Matrícula"
        Me.optMatricula.UseVisualStyleBackColor = False
        '
        'fraGera
        '
        Me.fraGera.BackColor = System.Drawing.SystemColors.Control
        Me.fraGera.Controls.Add(Me.chkSubstitui)
        Me.fraGera.Controls.Add(Me.chkgera)
        Me.fraGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGera.Location = New System.Drawing.Point(391, 37)
        Me.fraGera.Name = "fraGera"
        Me.fraGera.Size = New System.Drawing.Size(181, 45)
        Me.fraGera.TabIndex = 3
        Me.fraGera.TabStop = False
        Me.fraGera.Text = "Geração"
        '
        'chkSubstitui
        '
        Me.chkSubstitui.BackColor = System.Drawing.SystemColors.Control
        Me.chkSubstitui.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubstitui.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSubstitui.Location = New System.Drawing.Point(90, 22)
        Me.chkSubstitui.Name = "chkSubstitui"
        Me.chkSubstitui.Size = New System.Drawing.Size(73, 18)
        Me.chkSubstitui.TabIndex = 4
        Me.chkSubstitui.Text = "Subs&titui"
        Me.chkSubstitui.UseVisualStyleBackColor = False
        '
        'chkgera
        '
        Me.chkgera.BackColor = System.Drawing.SystemColors.Control
        Me.chkgera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkgera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkgera.Location = New System.Drawing.Point(26, 22)
        Me.chkgera.Name = "chkgera"
        Me.chkgera.Size = New System.Drawing.Size(55, 18)
        Me.chkgera.TabIndex = 3
        Me.chkgera.Text = "Incl&ui"
        Me.chkgera.UseVisualStyleBackColor = False
        '
        'trgDataControl
        '
        Me.trgDataControl.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.trgDataControl.AutoRedraw = True
        Me.trgDataControl.DataMode = SUControls.SUGridDataMode.Bound
        Me.trgDataControl.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDataControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDataControl.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn1.Field = "cdMatricula"
        SuGridColumn1.Header = "Matrícula"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn1.Length = 8
        SuGridColumn1.Mask = "&&&&&&-&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 12
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn2.Field = "sqContrato"
        SuGridColumn2.Header = "Cont."
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "##"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "N"
        SuGridColumn2.VList.Add(SuGridVListItem1)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 5
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn3.Field = "nmFuncionario"
        SuGridColumn3.Header = "Nome"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn3.Length = 10
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem2.Data = "A"
        SuGridVListItem2.Text = "A"
        SuGridColumn3.VList.Add(SuGridVListItem2)
        SuGridColumn3.VListDefault = 1
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 31
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn4.Field = "dtCompetencia"
        SuGridColumn4.Header = "Data de Referência"
        SuGridColumn4.Length = 0
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 18
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn5.Field = "dtInicioBloqueio"
        SuGridColumn5.Header = "Data de Início do Bloqueio"
        SuGridColumn5.Length = 10
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 26
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn6.Field = "DtFimBloqueio"
        SuGridColumn6.Header = "Data de Fim do Bloqueio"
        SuGridColumn6.Length = 10
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 23
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn7.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn7.Field = "nrDias"
        SuGridColumn7.Header = "Núm. de Dias"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "###0"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 12
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn8.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn8.Field = "inBloqueado"
        SuGridColumn8.Header = "Bloqueado"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn8.Length = 3
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 10
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.Date
        SuGridColumn9.Field = "DtEnvio"
        SuGridColumn9.Header = "Data de Geração de Crédito"
        SuGridColumn9.Length = 10
        SuGridColumn9.Mask = "DD/MM/YYYY"
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 26
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn10.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn10.Field = "DsCor"
        SuGridColumn10.Header = "dsCor"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn10.Length = 0
        SuGridColumn10.Mask = " "
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn11.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn11.Field = "inCancelado"
        SuGridColumn11.Header = "Cancelado"
        SuGridColumn11.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn11.Length = 1
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.Width = 11
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn12.ColumnType = SUControls.SUGridColumnType.Normal
        SuGridColumn12.Field = "dsMotivo"
        SuGridColumn12.Header = "Motivo"
        SuGridColumn12.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn12.Length = 0
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn12.VListStyle = 0
        SuGridColumn12.Width = 150
        SuGridColumn12.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        SuGridLayout1.Columns.Add(SuGridColumn9)
        SuGridLayout1.Columns.Add(SuGridColumn10)
        SuGridLayout1.Columns.Add(SuGridColumn11)
        SuGridLayout1.Columns.Add(SuGridColumn12)
        Me.trgDataControl.Layouts.Add(SuGridLayout1)
        Me.trgDataControl.LineInsertType = SUControls.SUGridLineInsertType.Normal
        Me.trgDataControl.Location = New System.Drawing.Point(6, 236)
        Me.trgDataControl.Name = "trgDataControl"
        Me.trgDataControl.RemoveEmptyRowOnExit = True
        Me.trgDataControl.Size = New System.Drawing.Size(781, 136)
        Me.trgDataControl.TabIndex = 26
        Me.trgDataControl.Visible = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(570, 306)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 28
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(255, 255, 128)
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(280, 306)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssStretch
        Me.pnlAviso.Size = New System.Drawing.Size(292, 21)
        Me.pnlAviso.TabIndex = 42
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'trgMovimento
        '
        Me.trgMovimento.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.Editable = True
        Me.trgMovimento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        SuGridColumn13.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn13.Editable = True
        SuGridColumn13.Header = "Matrícula"
        SuGridColumn13.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn13.LeaveIfEmpty = True
        SuGridColumn13.LeaveIfZero = True
        SuGridColumn13.Length = 8
        SuGridColumn13.Required = True
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem3.Data = "A"
        SuGridVListItem3.Text = ""
        SuGridVListItem4.Data = "S"
        SuGridVListItem4.Text = ""
        SuGridColumn13.VList.Add(SuGridVListItem3)
        SuGridColumn13.VList.Add(SuGridVListItem4)
        SuGridColumn13.VListDefault = 1
        SuGridColumn13.VListStyle = 0
        SuGridColumn13.Width = 12
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn14.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn14.Header = "Cont."
        SuGridColumn14.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn14.Length = 0
        SuGridColumn14.Mask = "##"
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.Width = 5
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn15.Header = "Nome"
        SuGridColumn15.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn15.Length = 0
        SuGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn15.VListStyle = 0
        SuGridColumn15.Width = 31
        SuGridColumn15.ZeroIsValid = False
        SuGridColumn16.DataType = SUControls.SUGridColumnDataType.Date
        SuGridColumn16.Editable = True
        SuGridColumn16.Header = "Data de Referência"
        SuGridColumn16.LeaveIfEmpty = True
        SuGridColumn16.LeaveIfZero = True
        SuGridColumn16.Length = 6
        SuGridColumn16.Mask = "MM/YYYY"
        SuGridColumn16.Required = True
        SuGridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn16.VListStyle = 0
        SuGridColumn16.Width = 18
        SuGridColumn16.ZeroIsValid = False
        SuGridColumn17.DataType = SUControls.SUGridColumnDataType.Date
        SuGridColumn17.Editable = True
        SuGridColumn17.Header = "Data de Início do Bloqueio"
        SuGridColumn17.Length = 10
        SuGridColumn17.Mask = "DD/MM/YYYY"
        SuGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem5.Data = " "
        SuGridVListItem5.Text = " "
        SuGridColumn17.VList.Add(SuGridVListItem5)
        SuGridColumn17.VListStyle = 0
        SuGridColumn17.Width = 26
        SuGridColumn17.ZeroIsValid = False
        SuGridColumn18.DataType = SUControls.SUGridColumnDataType.Date
        SuGridColumn18.Editable = True
        SuGridColumn18.Header = "Data de Fim do Bloqueio"
        SuGridColumn18.Length = 10
        SuGridColumn18.Mask = "DD/MM/YYYY"
        SuGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn18.VListStyle = 0
        SuGridColumn18.Width = 23
        SuGridColumn18.ZeroIsValid = False
        SuGridColumn19.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn19.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn19.Editable = True
        SuGridColumn19.Header = "Núm. de Dias"
        SuGridColumn19.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn19.Length = 0
        SuGridColumn19.Mask = "##0"
        SuGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn19.VListStyle = 0
        SuGridColumn19.Width = 12
        SuGridColumn19.ZeroIsValid = False
        SuGridColumn20.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn20.Editable = True
        SuGridColumn20.Header = "Bloqueado"
        SuGridColumn20.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn20.Length = 3
        SuGridColumn20.Mask = " "
        SuGridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem6.Data = " "
        SuGridVListItem6.Text = " "
        SuGridVListItem7.Data = "S"
        SuGridVListItem7.Text = "Sim"
        SuGridVListItem8.Data = "N"
        SuGridVListItem8.Text = "Não"
        SuGridColumn20.VList.Add(SuGridVListItem6)
        SuGridColumn20.VList.Add(SuGridVListItem7)
        SuGridColumn20.VList.Add(SuGridVListItem8)
        SuGridColumn20.VListCycle = True
        SuGridColumn20.VListStyle = 80
        SuGridColumn20.VListTranslate = True
        SuGridColumn20.Width = 10
        SuGridColumn20.ZeroIsValid = False
        SuGridColumn21.DataType = SUControls.SUGridColumnDataType.Date
        SuGridColumn21.Header = "Data de Geração de Crédito"
        SuGridColumn21.Length = 10
        SuGridColumn21.Mask = "DD/MM/YYYY"
        SuGridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn21.VListStyle = 0
        SuGridColumn21.Width = 26
        SuGridColumn21.ZeroIsValid = False
        SuGridColumn22.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn22.Header = "Enviado"
        SuGridColumn22.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn22.Length = 0
        SuGridColumn22.Mask = " "
        SuGridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn22.Visible = False
        SuGridColumn22.VListStyle = 0
        SuGridColumn22.ZeroIsValid = False
        SuGridColumn23.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn23.Editable = True
        SuGridColumn23.Header = "Cancelado"
        SuGridColumn23.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn23.Length = 3
        SuGridColumn23.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem9.Data = " "
        SuGridVListItem9.Text = " "
        SuGridVListItem10.Data = "S"
        SuGridVListItem10.Text = "Sim"
        SuGridVListItem11.Data = "N"
        SuGridVListItem11.Text = "Não"
        SuGridColumn23.VList.Add(SuGridVListItem9)
        SuGridColumn23.VList.Add(SuGridVListItem10)
        SuGridColumn23.VList.Add(SuGridVListItem11)
        SuGridColumn23.VListCycle = True
        SuGridColumn23.VListStyle = 80
        SuGridColumn23.VListTranslate = True
        SuGridColumn23.Width = 11
        SuGridColumn23.ZeroIsValid = False
        SuGridColumn24.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn24.Editable = True
        SuGridColumn24.Header = "Motivo"
        SuGridColumn24.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn24.Length = 150
        SuGridColumn24.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn24.VListStyle = 0
        SuGridColumn24.Width = 50
        SuGridColumn24.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn13)
        SuGridLayout2.Columns.Add(SuGridColumn14)
        SuGridLayout2.Columns.Add(SuGridColumn15)
        SuGridLayout2.Columns.Add(SuGridColumn16)
        SuGridLayout2.Columns.Add(SuGridColumn17)
        SuGridLayout2.Columns.Add(SuGridColumn18)
        SuGridLayout2.Columns.Add(SuGridColumn19)
        SuGridLayout2.Columns.Add(SuGridColumn20)
        SuGridLayout2.Columns.Add(SuGridColumn21)
        SuGridLayout2.Columns.Add(SuGridColumn22)
        SuGridLayout2.Columns.Add(SuGridColumn23)
        SuGridLayout2.Columns.Add(SuGridColumn24)
        Me.trgMovimento.Layouts.Add(SuGridLayout2)
        Me.trgMovimento.LineInsertType = SUControls.SUGridLineInsertType.Normal
        Me.trgMovimento.Location = New System.Drawing.Point(6, 236)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.Size = New System.Drawing.Size(781, 136)
        Me.trgMovimento.TabIndex = 25
        Me.trgMovimento.Visible = False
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
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "S"
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(794, 39)
        Me.sbbButtonBar.TabIndex = 27
        '
        'frmBloqueiaCredito
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(794, 384)
        Me.Controls.Add(Me.pnlImprime)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraDados)
        Me.Controls.Add(Me.fraInformar)
        Me.Controls.Add(Me.fraGera)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.trgMovimento)
        Me.Controls.Add(Me.FraMatricula)
        Me.Controls.Add(Me.trgDataControl)
        Me.HelpContextID = 356000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(108, 376)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmBloqueiaCredito"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosMV"
        Me.Text = "Bloqueia Crédito Bancário"
        CType(Me.pnlImprime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlImprime.ResumeLayout(False)
        CType(Me.mskDtInicioDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFimAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtpagamento2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraMatricula.ResumeLayout(False)
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDados.ResumeLayout(False)
        Me.frmPara.ResumeLayout(False)
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsMotivo_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrOcorrencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmDe.ResumeLayout(False)
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsMotivo_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraInformar.ResumeLayout(False)
        Me.fraGera.ResumeLayout(False)
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents pnlImprime As SUControls.SUPictureBox
    Public WithEvents chkImprimeBloqueado_002 As SUControls.SUCheckBox
    Public WithEvents chkImprimeDt_002 As SUControls.SUCheckBox
    Public WithEvents chkImprimeDt_001 As SUControls.SUCheckBox
    Public WithEvents chkImprimeDt_000 As SUControls.SUCheckBox
    Public WithEvents chkImprimeBloqueado_001 As SUControls.SUCheckBox
    Public WithEvents chkImprimeBloqueado_000 As SUControls.SUCheckBox
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents mskDtInicioDe As SUControls.SUMask
    Public WithEvents mskDtFimAte As SUControls.SUMask
    Public WithEvents mskDtpagamento2 As SUControls.SUMask
    Public WithEvents FraMatricula As SUControls.SUFrame
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents fraDados As SUControls.SUFrame
    Public WithEvents frmPara As SUControls.SUFrame
    Public WithEvents chkCancela_000 As SUControls.SUCheckBox
    Public WithEvents CmdBotaoConsultaEspecificaData_000 As SUControls.SUFocusButton
    Public WithEvents CmdBotaoConsultaEspecificaMotivo_000 As SUControls.SUFocusButton
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents mskDtInicio As SUControls.SUMask
    Public WithEvents mskDtFim As SUControls.SUMask
    Public WithEvents txtDsMotivo_000 As SUControls.SUMask
    Public WithEvents msknrOcorrencia As SUControls.SUMask
    Public WithEvents frmDe As SUControls.SUFrame
    Public WithEvents chkData_003 As SUControls.SUCheckBox
    Public WithEvents chkBloqueado As SUControls.SUCheckBox
    Public WithEvents chkEnviado As SUControls.SUCheckBox
    Public WithEvents chkCancela_001 As SUControls.SUCheckBox
    Public WithEvents CmdBotaoConsultaEspecificaData_001 As SUControls.SUFocusButton
    Public WithEvents CmdBotaoConsultaEspecificaMotivo_001 As SUControls.SUFocusButton
    Public WithEvents chkData_002 As SUControls.SUCheckBox
    Public WithEvents chkData_001 As SUControls.SUCheckBox
    Public WithEvents chkData_000 As SUControls.SUCheckBox
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents txtDsMotivo_001 As SUControls.SUMask
    Public WithEvents fraInformar As SUControls.SUFrame
    Public WithEvents optBloqueio As SUControls.SUOptionButton
    Public WithEvents optSeleciona As SUControls.SUOptionButton
    Public WithEvents optMatricula As SUControls.SUOptionButton
    Public WithEvents fraGera As SUControls.SUFrame
    Public WithEvents chkSubstitui As SUControls.SUCheckBox
    Public WithEvents chkgera As SUControls.SUCheckBox
    Public WithEvents trgDataControl As SUControls.SUGrid
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents trgMovimento As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class

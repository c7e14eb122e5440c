<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSaldoBanco
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponents()
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents frameTotalizar As SUControls.SUFrame
    Public WithEvents chkTotalizarPorFonteRecurso As SUControls.SUCheckBox
    Public WithEvents frameFonteRecurso As SUControls.SUFrame
    Public WithEvents mskFonteRecursoGrupo As SUControls.SUMask
    Public WithEvents mskCodigoAplicacaoGrupo As SUControls.SUMask
    Public WithEvents btnGrupoFonteRecurso As SUControls.SUFocusButton
    Public WithEvents btnGrupoCodigoAplicacao As SUControls.SUFocusButton
    Public WithEvents lblDsCodigoAplicacao As SUControls.SULabel
    Public WithEvents lblDsFonteRecurso As SUControls.SULabel
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents fraListar As SUControls.SUFrame
    Public WithEvents chkListaExtrato As SUControls.SUCheckBox
    Public WithEvents chkContaSemSaldo As SUControls.SUCheckBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskdtMes As SUControls.SUMask
    Public WithEvents mskdtDia As SUControls.SUMask
    Public WithEvents SpndtMes As VBLibrary.VB6UpDown
    Public WithEvents spndtDia As VBLibrary.VB6UpDown
    Public WithEvents lbldsMesExtenso As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraValoresConciliacao As SUControls.SUFrame
    Public WithEvents chkConciliados As SUControls.SUCheckBox
    Public WithEvents chkNaoConciliados As SUControls.SUCheckBox
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents chkConsiderarSaldoExtratoDia As SUControls.SUCheckBox
    Public WithEvents frame_ordenacao As SUControls.SUFrame
    Friend WithEvents opt_OrdenaContaContabil As System.Windows.Forms.RadioButton
    Friend WithEvents opt_OrdenaBancoCC As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSaldoBanco))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.frameTotalizar = New SUControls.SUFrame()
        Me.chkTotalizarPorFonteRecurso = New SUControls.SUCheckBox()
        Me.frameFonteRecurso = New SUControls.SUFrame()
        Me.mskFonteRecursoGrupo = New SUControls.SUMask()
        Me.mskCodigoAplicacaoGrupo = New SUControls.SUMask()
        Me.btnGrupoFonteRecurso = New SUControls.SUFocusButton()
        Me.btnGrupoCodigoAplicacao = New SUControls.SUFocusButton()
        Me.lblDsCodigoAplicacao = New SUControls.SULabel()
        Me.lblDsFonteRecurso = New SUControls.SULabel()
        Me.Frame1 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.fraListar = New SUControls.SUFrame()
        Me.chkListaExtrato = New SUControls.SUCheckBox()
        Me.chkContaSemSaldo = New SUControls.SUCheckBox()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.mskdtMes = New SUControls.SUMask()
        Me.mskdtDia = New SUControls.SUMask()
        Me.SpndtMes = New VBLibrary.VB6UpDown()
        Me.spndtDia = New VBLibrary.VB6UpDown()
        Me.lbldsMesExtenso = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraValoresConciliacao = New SUControls.SUFrame()
        Me.chkConsiderarSaldoExtratoDia = New SUControls.SUCheckBox()
        Me.chkConciliados = New SUControls.SUCheckBox()
        Me.chkNaoConciliados = New SUControls.SUCheckBox()
        Me.Label1 = New SUControls.SULabel()
        Me.frame_ordenacao = New SUControls.SUFrame()
        Me.opt_OrdenaBancoCC = New System.Windows.Forms.RadioButton()
        Me.opt_OrdenaContaContabil = New System.Windows.Forms.RadioButton()
        Me.frameTotalizar.SuspendLayout()
        Me.frameFonteRecurso.SuspendLayout()
        CType(Me.mskFonteRecursoGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigoAplicacaoGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraListar.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtDia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spndtDia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraValoresConciliacao.SuspendLayout()
        Me.frame_ordenacao.SuspendLayout()
        Me.SuspendLayout()
        '
        'frameTotalizar
        '
        Me.frameTotalizar.BackColor = System.Drawing.SystemColors.Control
        Me.frameTotalizar.Controls.Add(Me.chkTotalizarPorFonteRecurso)
        Me.frameTotalizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameTotalizar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameTotalizar.Location = New System.Drawing.Point(8, 320)
        Me.frameTotalizar.Name = "frameTotalizar"
        Me.frameTotalizar.Size = New System.Drawing.Size(609, 49)
        Me.frameTotalizar.TabIndex = 11
        Me.frameTotalizar.TabStop = False
        Me.frameTotalizar.Text = "Totalização"
        '
        'chkTotalizarPorFonteRecurso
        '
        Me.chkTotalizarPorFonteRecurso.BackColor = System.Drawing.SystemColors.Control
        Me.chkTotalizarPorFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTotalizarPorFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTotalizarPorFonteRecurso.Location = New System.Drawing.Point(24, 22)
        Me.chkTotalizarPorFonteRecurso.Name = "chkTotalizarPorFonteRecurso"
        Me.chkTotalizarPorFonteRecurso.Size = New System.Drawing.Size(243, 18)
        Me.chkTotalizarPorFonteRecurso.TabIndex = 11
        Me.chkTotalizarPorFonteRecurso.Text = "Totalizar por Fonte de Recurso"
        Me.chkTotalizarPorFonteRecurso.UseVisualStyleBackColor = False
        '
        'frameFonteRecurso
        '
        Me.frameFonteRecurso.BackColor = System.Drawing.SystemColors.Control
        Me.frameFonteRecurso.Controls.Add(Me.mskFonteRecursoGrupo)
        Me.frameFonteRecurso.Controls.Add(Me.mskCodigoAplicacaoGrupo)
        Me.frameFonteRecurso.Controls.Add(Me.btnGrupoFonteRecurso)
        Me.frameFonteRecurso.Controls.Add(Me.btnGrupoCodigoAplicacao)
        Me.frameFonteRecurso.Controls.Add(Me.lblDsCodigoAplicacao)
        Me.frameFonteRecurso.Controls.Add(Me.lblDsFonteRecurso)
        Me.frameFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameFonteRecurso.Location = New System.Drawing.Point(8, 244)
        Me.frameFonteRecurso.Name = "frameFonteRecurso"
        Me.frameFonteRecurso.Size = New System.Drawing.Size(609, 73)
        Me.frameFonteRecurso.TabIndex = 7
        Me.frameFonteRecurso.TabStop = False
        Me.frameFonteRecurso.Text = "Fonte de Recurso"
        '
        'mskFonteRecursoGrupo
        '
        Me.mskFonteRecursoGrupo.Caption = "Fonte de Recurso / Grupo:"
        Me.mskFonteRecursoGrupo.ConsiderNullAsZero = False
        Me.mskFonteRecursoGrupo.DataType = SUControls.SUMaskDataType.mskDecimal
        Me.mskFonteRecursoGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFonteRecursoGrupo.HelpButton = True
        Me.mskFonteRecursoGrupo.KeyPreview = True
        Me.mskFonteRecursoGrupo.Location = New System.Drawing.Point(16, 16)
        Me.mskFonteRecursoGrupo.Mask = "00000"
        Me.mskFonteRecursoGrupo.Name = "mskFonteRecursoGrupo"
        Me.mskFonteRecursoGrupo.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskFonteRecursoGrupo.Size = New System.Drawing.Size(213, 20)
        Me.mskFonteRecursoGrupo.TabIndex = 7
        Me.mskFonteRecursoGrupo.Text = "99999"
        '
        'mskCodigoAplicacaoGrupo
        '
        Me.mskCodigoAplicacaoGrupo.Caption = "Cód. Aplicação / Grupo:"
        Me.mskCodigoAplicacaoGrupo.ConsiderNullAsZero = False
        Me.mskCodigoAplicacaoGrupo.DataType = SUControls.SUMaskDataType.mskDecimal
        Me.mskCodigoAplicacaoGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoAplicacaoGrupo.HelpButton = True
        Me.mskCodigoAplicacaoGrupo.KeyPreview = True
        Me.mskCodigoAplicacaoGrupo.Location = New System.Drawing.Point(28, 40)
        Me.mskCodigoAplicacaoGrupo.Mask = "0000000"
        Me.mskCodigoAplicacaoGrupo.Name = "mskCodigoAplicacaoGrupo"
        Me.mskCodigoAplicacaoGrupo.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskCodigoAplicacaoGrupo.Size = New System.Drawing.Size(201, 20)
        Me.mskCodigoAplicacaoGrupo.TabIndex = 9
        Me.mskCodigoAplicacaoGrupo.Text = "9999999"
        '
        'btnGrupoFonteRecurso
        '
        Me.btnGrupoFonteRecurso.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnGrupoFonteRecurso.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGrupoFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGrupoFonteRecurso.Image = CType(resources.GetObject("btnGrupoFonteRecurso.Image"), System.Drawing.Image)
        Me.btnGrupoFonteRecurso.Location = New System.Drawing.Point(232, 16)
        Me.btnGrupoFonteRecurso.Name = "btnGrupoFonteRecurso"
        Me.btnGrupoFonteRecurso.Picture = CType(resources.GetObject("btnGrupoFonteRecurso.Picture"), System.Drawing.Image)
        Me.btnGrupoFonteRecurso.Size = New System.Drawing.Size(19, 19)
        Me.btnGrupoFonteRecurso.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnGrupoFonteRecurso.TabIndex = 8
        Me.btnGrupoFonteRecurso.TabStop = False
        Me.btnGrupoFonteRecurso.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnGrupoFonteRecurso, "Pesquisar Grupos")
        Me.btnGrupoFonteRecurso.UseVisualStyleBackColor = False
        '
        'btnGrupoCodigoAplicacao
        '
        Me.btnGrupoCodigoAplicacao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnGrupoCodigoAplicacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGrupoCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGrupoCodigoAplicacao.Image = CType(resources.GetObject("btnGrupoCodigoAplicacao.Image"), System.Drawing.Image)
        Me.btnGrupoCodigoAplicacao.Location = New System.Drawing.Point(232, 40)
        Me.btnGrupoCodigoAplicacao.Name = "btnGrupoCodigoAplicacao"
        Me.btnGrupoCodigoAplicacao.Picture = CType(resources.GetObject("btnGrupoCodigoAplicacao.Picture"), System.Drawing.Image)
        Me.btnGrupoCodigoAplicacao.Size = New System.Drawing.Size(19, 19)
        Me.btnGrupoCodigoAplicacao.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnGrupoCodigoAplicacao.TabIndex = 10
        Me.btnGrupoCodigoAplicacao.TabStop = False
        Me.btnGrupoCodigoAplicacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnGrupoCodigoAplicacao, "Pesquisar Grupos")
        Me.btnGrupoCodigoAplicacao.UseVisualStyleBackColor = False
        '
        'lblDsCodigoAplicacao
        '
        Me.lblDsCodigoAplicacao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsCodigoAplicacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsCodigoAplicacao.Location = New System.Drawing.Point(256, 40)
        Me.lblDsCodigoAplicacao.Name = "lblDsCodigoAplicacao"
        Me.lblDsCodigoAplicacao.Size = New System.Drawing.Size(345, 13)
        Me.lblDsCodigoAplicacao.TabIndex = 23
        '
        'lblDsFonteRecurso
        '
        Me.lblDsFonteRecurso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsFonteRecurso.Location = New System.Drawing.Point(256, 20)
        Me.lblDsFonteRecurso.Name = "lblDsFonteRecurso"
        Me.lblDsFonteRecurso.Size = New System.Drawing.Size(345, 13)
        Me.lblDsFonteRecurso.TabIndex = 22
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.mskcdUG)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 40)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(609, 53)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.mskDecimal
        Me.mskcdUG.DescriptionLength = 39
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(40, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdUG.Size = New System.Drawing.Size(551, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'fraListar
        '
        Me.fraListar.BackColor = System.Drawing.SystemColors.Control
        Me.fraListar.Controls.Add(Me.chkListaExtrato)
        Me.fraListar.Controls.Add(Me.chkContaSemSaldo)
        Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraListar.Location = New System.Drawing.Point(8, 172)
        Me.fraListar.Name = "fraListar"
        Me.fraListar.Size = New System.Drawing.Size(257, 72)
        Me.fraListar.TabIndex = 3
        Me.fraListar.TabStop = False
        Me.fraListar.Text = "Listar"
        '
        'chkListaExtrato
        '
        Me.chkListaExtrato.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaExtrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaExtrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaExtrato.Location = New System.Drawing.Point(24, 40)
        Me.chkListaExtrato.Name = "chkListaExtrato"
        Me.chkListaExtrato.Size = New System.Drawing.Size(147, 18)
        Me.chkListaExtrato.TabIndex = 4
        Me.chkListaExtrato.Text = "&Saldo do Extrato"
        Me.chkListaExtrato.UseVisualStyleBackColor = False
        '
        'chkContaSemSaldo
        '
        Me.chkContaSemSaldo.BackColor = System.Drawing.SystemColors.Control
        Me.chkContaSemSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContaSemSaldo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContaSemSaldo.Location = New System.Drawing.Point(24, 20)
        Me.chkContaSemSaldo.Name = "chkContaSemSaldo"
        Me.chkContaSemSaldo.Size = New System.Drawing.Size(131, 18)
        Me.chkContaSemSaldo.TabIndex = 3
        Me.chkContaSemSaldo.Text = "C&ontas sem Saldo"
        Me.chkContaSemSaldo.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskdtMes)
        Me.Frame3D1.Controls.Add(Me.mskdtDia)
        Me.Frame3D1.Controls.Add(Me.SpndtMes)
        Me.Frame3D1.Controls.Add(Me.spndtDia)
        Me.Frame3D1.Controls.Add(Me.lbldsMesExtenso)
        Me.Frame3D1.Controls.Add(Me.Label4)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 96)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(609, 73)
        Me.Frame3D1.TabIndex = 1
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Período"
        '
        'mskdtMes
        '
        Me.mskdtMes.Caption = "Mês para Emissão:"
        Me.mskdtMes.ConsiderNullAsZero = False
        Me.mskdtMes.DataType = SUControls.SUMaskDataType.mskDecimal
        Me.mskdtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMes.KeyPreview = True
        Me.mskdtMes.Location = New System.Drawing.Point(12, 20)
        Me.mskdtMes.Mask = "##0"
        Me.mskdtMes.Name = "mskdtMes"
        Me.mskdtMes.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskdtMes.Size = New System.Drawing.Size(121, 20)
        Me.mskdtMes.TabIndex = 1
        '
        'mskdtDia
        '
        Me.mskdtDia.Caption = "Dia:"
        Me.mskdtDia.ConsiderNullAsZero = False
        Me.mskdtDia.DataType = SUControls.SUMaskDataType.mskDecimal
        Me.mskdtDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDia.KeyPreview = True
        Me.mskdtDia.Location = New System.Drawing.Point(84, 44)
        Me.mskdtDia.Mask = "##0"
        Me.mskdtDia.Name = "mskdtDia"
        Me.mskdtDia.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskdtDia.Size = New System.Drawing.Size(49, 20)
        Me.mskdtDia.TabIndex = 2
        '
        'SpndtMes
        '
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(132, 20)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 13
        Me.SpndtMes.TabStop = False
        '
        'spndtDia
        '
        Me.spndtDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spndtDia.Location = New System.Drawing.Point(132, 44)
        Me.spndtDia.Name = "spndtDia"
        Me.spndtDia.Size = New System.Drawing.Size(13, 19)
        Me.spndtDia.TabIndex = 14
        Me.spndtDia.TabStop = False
        '
        'lbldsMesExtenso
        '
        Me.lbldsMesExtenso.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsMesExtenso.Location = New System.Drawing.Point(152, 20)
        Me.lbldsMesExtenso.Name = "lbldsMesExtenso"
        Me.lbldsMesExtenso.Size = New System.Drawing.Size(105, 13)
        Me.lbldsMesExtenso.TabIndex = 15
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(152, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 13)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "99 - Todos"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(623, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'fraValoresConciliacao
        '
        Me.fraValoresConciliacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraValoresConciliacao.Controls.Add(Me.chkConsiderarSaldoExtratoDia)
        Me.fraValoresConciliacao.Controls.Add(Me.chkConciliados)
        Me.fraValoresConciliacao.Controls.Add(Me.chkNaoConciliados)
        Me.fraValoresConciliacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraValoresConciliacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraValoresConciliacao.Location = New System.Drawing.Point(271, 172)
        Me.fraValoresConciliacao.Name = "fraValoresConciliacao"
        Me.fraValoresConciliacao.Size = New System.Drawing.Size(346, 72)
        Me.fraValoresConciliacao.TabIndex = 5
        Me.fraValoresConciliacao.TabStop = False
        Me.fraValoresConciliacao.Text = "Valores da Conciliação"
        '
        'chkConsiderarSaldoExtratoDia
        '
        Me.chkConsiderarSaldoExtratoDia.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsiderarSaldoExtratoDia.Checked = True
        Me.chkConsiderarSaldoExtratoDia.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkConsiderarSaldoExtratoDia.Enabled = False
        Me.chkConsiderarSaldoExtratoDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsiderarSaldoExtratoDia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsiderarSaldoExtratoDia.Location = New System.Drawing.Point(145, 19)
        Me.chkConsiderarSaldoExtratoDia.Name = "chkConsiderarSaldoExtratoDia"
        Me.chkConsiderarSaldoExtratoDia.Size = New System.Drawing.Size(195, 18)
        Me.chkConsiderarSaldoExtratoDia.TabIndex = 12
        Me.chkConsiderarSaldoExtratoDia.Text = "Considerar Saldo do Extrato no Dia"
        Me.chkConsiderarSaldoExtratoDia.UseVisualStyleBackColor = False
        '
        'chkConciliados
        '
        Me.chkConciliados.BackColor = System.Drawing.SystemColors.Control
        Me.chkConciliados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConciliados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConciliados.Location = New System.Drawing.Point(24, 20)
        Me.chkConciliados.Name = "chkConciliados"
        Me.chkConciliados.Size = New System.Drawing.Size(131, 18)
        Me.chkConciliados.TabIndex = 5
        Me.chkConciliados.Text = "Concilia&dos"
        Me.chkConciliados.UseVisualStyleBackColor = False
        '
        'chkNaoConciliados
        '
        Me.chkNaoConciliados.BackColor = System.Drawing.SystemColors.Control
        Me.chkNaoConciliados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNaoConciliados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNaoConciliados.Location = New System.Drawing.Point(24, 40)
        Me.chkNaoConciliados.Name = "chkNaoConciliados"
        Me.chkNaoConciliados.Size = New System.Drawing.Size(147, 18)
        Me.chkNaoConciliados.TabIndex = 6
        Me.chkNaoConciliados.Text = "&Não Conciliados"
        Me.chkNaoConciliados.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(0, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Mês Inicial:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frame_ordenacao
        '
        Me.frame_ordenacao.BackColor = System.Drawing.SystemColors.Control
        Me.frame_ordenacao.Controls.Add(Me.opt_OrdenaBancoCC)
        Me.frame_ordenacao.Controls.Add(Me.opt_OrdenaContaContabil)
        Me.frame_ordenacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frame_ordenacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frame_ordenacao.Location = New System.Drawing.Point(8, 375)
        Me.frame_ordenacao.Name = "frame_ordenacao"
        Me.frame_ordenacao.Size = New System.Drawing.Size(609, 49)
        Me.frame_ordenacao.TabIndex = 12
        Me.frame_ordenacao.TabStop = False
        Me.frame_ordenacao.Text = "Ordenação"
        '
        'opt_OrdenaBancoCC
        '
        Me.opt_OrdenaBancoCC.AutoSize = True
        Me.opt_OrdenaBancoCC.Location = New System.Drawing.Point(232, 20)
        Me.opt_OrdenaBancoCC.Name = "opt_OrdenaBancoCC"
        Me.opt_OrdenaBancoCC.Size = New System.Drawing.Size(285, 17)
        Me.opt_OrdenaBancoCC.TabIndex = 1
        Me.opt_OrdenaBancoCC.TabStop = True
        Me.opt_OrdenaBancoCC.Text = "Banco (Código do Banco e Número da Conta Corrente)"
        Me.opt_OrdenaBancoCC.UseVisualStyleBackColor = True
        '
        'opt_OrdenaContaContabil
        '
        Me.opt_OrdenaContaContabil.AutoSize = True
        Me.opt_OrdenaContaContabil.Location = New System.Drawing.Point(12, 20)
        Me.opt_OrdenaContaContabil.Name = "opt_OrdenaContaContabil"
        Me.opt_OrdenaContaContabil.Size = New System.Drawing.Size(94, 17)
        Me.opt_OrdenaContaContabil.TabIndex = 0
        Me.opt_OrdenaContaContabil.TabStop = True
        Me.opt_OrdenaContaContabil.Text = "Conta Contábil"
        Me.opt_OrdenaContaContabil.UseVisualStyleBackColor = True
        '
        'frmSaldoBanco
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(623, 428)
        Me.Controls.Add(Me.frame_ordenacao)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frameTotalizar)
        Me.Controls.Add(Me.frameFonteRecurso)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.fraListar)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.fraValoresConciliacao)
        Me.Controls.Add(Me.Label1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(281, 227)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSaldoBanco"
        Me.ScaleHeight = 5450.944!
        Me.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.ScaleWidth = 9345.0!
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Saldo de Bancos"
        Me.frameTotalizar.ResumeLayout(False)
        Me.frameFonteRecurso.ResumeLayout(False)
        CType(Me.mskFonteRecursoGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigoAplicacaoGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraListar.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtDia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spndtDia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraValoresConciliacao.ResumeLayout(False)
        Me.frame_ordenacao.ResumeLayout(False)
        Me.frame_ordenacao.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class

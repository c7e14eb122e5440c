<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBalancoPatrimonialAnexo14
	Inherits SUControls.SUForm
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
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents Frame3D4 As SUControls.SUFrame
	Public WithEvents mskcdUG As SUControls.SUMask
	Public WithEvents Frame1 As SUControls.SUFrame
	Public WithEvents chkAtributoSuperavitFinanceiro As SUControls.SUCheckBox
	Public WithEvents chkContasRedutoras As SUControls.SUCheckBox
	Public WithEvents chkConsideraMovIntraOFSS As SUControls.SUCheckBox
	Public WithEvents chkMilhares As SUControls.SUCheckBox
	Public WithEvents chkContasSemSaldo As SUControls.SUCheckBox
	Public WithEvents Frame3D2 As SUControls.SUFrame
	Public WithEvents mskNrPaginaInicial As SUControls.SUMask
	Public WithEvents FraNivelContabil As SUControls.SUFrame
	Public WithEvents chkUtilizaDesdobramento As SUControls.SUCheckBox
	Public WithEvents msknrNivel As SUControls.SUMask
	Public WithEvents SpnNrNivel As VBLibrary.VB6UpDown
	Public WithEvents fraExercicioAnterior As SUControls.SUFrame
	Public WithEvents optListarMovPeriodo As SUControls.SUOptionButton
	Public WithEvents optListarMovAnual As SUControls.SUOptionButton
	Public WithEvents optNaoListar As SUControls.SUOptionButton
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents Frame3D1 As SUControls.SUFrame
	Public WithEvents mskdtMesInicial As SUControls.SUMask
	Public WithEvents mskdtMesFinal As SUControls.SUMask
	Public WithEvents fraFiltro As SUControls.SUFrame
	Public WithEvents chkSuperavitDeficitFinanceiro As SUControls.SUCheckBox
	Public WithEvents chkListaContaCompensacao As SUControls.SUCheckBox
	Public WithEvents chkListaAtivoPassivo As SUControls.SUCheckBox
	Public WithEvents fraAgrupamento As SUControls.SUFrame
	Public WithEvents optFonteRecurso As SUControls.SUOptionButton
	Public WithEvents optFonteRecursoGrupo As SUControls.SUOptionButton
	Public WithEvents optAplicacao As SUControls.SUOptionButton
	Public WithEvents optAplicacaoGrupo As SUControls.SUOptionButton
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBalancoPatrimonialAnexo14))
		Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Me.Frame3D4 = New SUControls.SUFrame
		Me.mskcdUG = New SUControls.SUMask
		Me.Frame1 = New SUControls.SUFrame
		Me.chkAtributoSuperavitFinanceiro = New SUControls.SUCheckBox
		Me.chkContasRedutoras = New SUControls.SUCheckBox
		Me.chkConsideraMovIntraOFSS = New SUControls.SUCheckBox
		Me.chkMilhares = New SUControls.SUCheckBox
		Me.chkContasSemSaldo = New SUControls.SUCheckBox
		Me.Frame3D2 = New SUControls.SUFrame
		Me.mskNrPaginaInicial = New SUControls.SUMask
		Me.FraNivelContabil = New SUControls.SUFrame
		Me.chkUtilizaDesdobramento = New SUControls.SUCheckBox
		Me.msknrNivel = New SUControls.SUMask
		Me.SpnNrNivel = New VBLibrary.VB6UpDown
		Me.fraExercicioAnterior = New SUControls.SUFrame
		Me.optListarMovPeriodo = New SUControls.SUOptionButton
		Me.optListarMovAnual = New SUControls.SUOptionButton
		Me.optNaoListar = New SUControls.SUOptionButton
		Me.sbbButtonBar = New SUControls.SUButtonBar
		Me.Frame3D1 = New SUControls.SUFrame
		Me.mskdtMesInicial = New SUControls.SUMask
		Me.mskdtMesFinal = New SUControls.SUMask
		Me.fraFiltro = New SUControls.SUFrame
		Me.chkSuperavitDeficitFinanceiro = New SUControls.SUCheckBox
		Me.chkListaContaCompensacao = New SUControls.SUCheckBox
		Me.chkListaAtivoPassivo = New SUControls.SUCheckBox
		Me.fraAgrupamento = New SUControls.SUFrame
		Me.optFonteRecurso = New SUControls.SUOptionButton
		Me.optFonteRecursoGrupo = New SUControls.SUOptionButton
		Me.optAplicacao = New SUControls.SUOptionButton
		Me.optAplicacaoGrupo = New SUControls.SUOptionButton
		Me.Frame3D4.SuspendLayout()
		CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame1.SuspendLayout()
		Me.Frame3D2.SuspendLayout()
		CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.FraNivelContabil.SuspendLayout()
		CType(Me.msknrNivel, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.SpnNrNivel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraExercicioAnterior.SuspendLayout()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame3D1.SuspendLayout()
		CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraFiltro.SuspendLayout()
		Me.fraAgrupamento.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame3D4
		'
		Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D4.Controls.Add(mskcdUG)
		Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D4.Location = New System.Drawing.Point(4, 37)
		Me.Frame3D4.Name = "Frame3D4"
		Me.Frame3D4.Size = New System.Drawing.Size(521, 51)
		Me.Frame3D4.TabIndex = 0
		Me.Frame3D4.TabStop = False
		Me.Frame3D4.Text = "Unidade Gestora"
		'
		'mskcdUG
		'
		Me.mskcdUG.Caption = "Código:"
		Me.mskcdUG.ConsiderNullAsZero = False
		Me.mskcdUG.DataType = SUControls.SUMaskDataType.Number
		Me.mskcdUG.DescriptionLength = 35
		Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskcdUG.HelpButton = True
		Me.mskcdUG.KeyPreview = True
		Me.mskcdUG.Location = New System.Drawing.Point(8, 24)
		Me.mskcdUG.Mask = "0000"
		Me.mskcdUG.Name = "mskcdUG"
		Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.None
		Me.mskcdUG.Size = New System.Drawing.Size(489, 20)
		Me.mskcdUG.TabIndex = 0
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(chkAtributoSuperavitFinanceiro)
		Me.Frame1.Controls.Add(chkContasRedutoras)
		Me.Frame1.Controls.Add(chkConsideraMovIntraOFSS)
		Me.Frame1.Controls.Add(chkMilhares)
		Me.Frame1.Controls.Add(chkContasSemSaldo)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(4, 135)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Size = New System.Drawing.Size(521, 103)
		Me.Frame1.TabIndex = 3
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Listar"
		'
		'chkAtributoSuperavitFinanceiro
		'
		Me.chkAtributoSuperavitFinanceiro.BackColor = System.Drawing.SystemColors.Control
		Me.chkAtributoSuperavitFinanceiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAtributoSuperavitFinanceiro.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAtributoSuperavitFinanceiro.Location = New System.Drawing.Point(20, 80)
		Me.chkAtributoSuperavitFinanceiro.Name = "chkAtributoSuperavitFinanceiro"
		Me.chkAtributoSuperavitFinanceiro.Size = New System.Drawing.Size(419, 18)
		Me.chkAtributoSuperavitFinanceiro.TabIndex = 7
		Me.chkAtributoSuperavitFinanceiro.Text = "Valores Detalhados pelo Atributo do Superávit &Financeiro"
		Me.chkAtributoSuperavitFinanceiro.UseVisualStyleBackColor = False
		'
		'chkContasRedutoras
		'
		Me.chkContasRedutoras.BackColor = System.Drawing.SystemColors.Control
		Me.chkContasRedutoras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkContasRedutoras.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkContasRedutoras.Location = New System.Drawing.Point(20, 60)
		Me.chkContasRedutoras.Name = "chkContasRedutoras"
		Me.chkContasRedutoras.Size = New System.Drawing.Size(419, 18)
		Me.chkContasRedutoras.TabIndex = 6
		Me.chkContasRedutoras.Text = "Valores Líquidos das &Respectivas Deduções (Contas Redutoras)"
		Me.chkContasRedutoras.UseVisualStyleBackColor = False
		'
		'chkConsideraMovIntraOFSS
		'
		Me.chkConsideraMovIntraOFSS.BackColor = System.Drawing.SystemColors.Control
		Me.chkConsideraMovIntraOFSS.Checked = True
		Me.chkConsideraMovIntraOFSS.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkConsideraMovIntraOFSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkConsideraMovIntraOFSS.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkConsideraMovIntraOFSS.Location = New System.Drawing.Point(20, 40)
		Me.chkConsideraMovIntraOFSS.Name = "chkConsideraMovIntraOFSS"
		Me.chkConsideraMovIntraOFSS.Size = New System.Drawing.Size(419, 18)
		Me.chkConsideraMovIntraOFSS.TabIndex = 5
		Me.chkConsideraMovIntraOFSS.Text = "Valores considerando as movimentações Intra &OFSS (Nível Contábil X.X.X.X.2.XX)"
		Me.chkConsideraMovIntraOFSS.UseVisualStyleBackColor = False
		'
		'chkMilhares
		'
		Me.chkMilhares.BackColor = System.Drawing.SystemColors.Control
		Me.chkMilhares.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkMilhares.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkMilhares.Location = New System.Drawing.Point(20, 20)
		Me.chkMilhares.Name = "chkMilhares"
		Me.chkMilhares.Size = New System.Drawing.Size(135, 18)
		Me.chkMilhares.TabIndex = 3
		Me.chkMilhares.Text = "&Valores em Milhares"
		Me.chkMilhares.UseVisualStyleBackColor = False
		'
		'chkContasSemSaldo
		'
		Me.chkContasSemSaldo.BackColor = System.Drawing.SystemColors.Control
		Me.chkContasSemSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkContasSemSaldo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkContasSemSaldo.Location = New System.Drawing.Point(184, 20)
		Me.chkContasSemSaldo.Name = "chkContasSemSaldo"
		Me.chkContasSemSaldo.Size = New System.Drawing.Size(131, 18)
		Me.chkContasSemSaldo.TabIndex = 4
		Me.chkContasSemSaldo.Text = "Contas sem &Saldos"
		Me.chkContasSemSaldo.UseVisualStyleBackColor = False
		'
		'Frame3D2
		'
		Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D2.Controls.Add(mskNrPaginaInicial)
		Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D2.Location = New System.Drawing.Point(324, 444)
		Me.Frame3D2.Name = "Frame3D2"
		Me.Frame3D2.Size = New System.Drawing.Size(201, 53)
		Me.Frame3D2.TabIndex = 20
		Me.Frame3D2.TabStop = False
		Me.Frame3D2.Text = "Número da Página"
		'
		'mskNrPaginaInicial
		'
		Me.mskNrPaginaInicial.Alignment = SUControls.SUMaskAlignment.Right
		Me.mskNrPaginaInicial.Caption = "Inicial:"
		Me.mskNrPaginaInicial.ConsiderNullAsZero = False
		Me.mskNrPaginaInicial.DataType = SUControls.SUMaskDataType.Number
		Me.mskNrPaginaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskNrPaginaInicial.KeyPreview = True
		Me.mskNrPaginaInicial.Location = New System.Drawing.Point(48, 20)
		Me.mskNrPaginaInicial.Mask = "######"
		Me.mskNrPaginaInicial.Name = "mskNrPaginaInicial"
		Me.mskNrPaginaInicial.Scrollbars = SUControls.SUMaskScrollbars.None
		Me.mskNrPaginaInicial.Size = New System.Drawing.Size(85, 20)
		Me.mskNrPaginaInicial.TabIndex = 20
		'
		'FraNivelContabil
		'
		Me.FraNivelContabil.BackColor = System.Drawing.SystemColors.Control
		Me.FraNivelContabil.Controls.Add(chkUtilizaDesdobramento)
		Me.FraNivelContabil.Controls.Add(msknrNivel)
		Me.FraNivelContabil.Controls.Add(SpnNrNivel)
		Me.FraNivelContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraNivelContabil.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraNivelContabil.Location = New System.Drawing.Point(4, 444)
		Me.FraNivelContabil.Name = "FraNivelContabil"
		Me.FraNivelContabil.Size = New System.Drawing.Size(317, 53)
		Me.FraNivelContabil.TabIndex = 18
		Me.FraNivelContabil.TabStop = False
		Me.FraNivelContabil.Text = "Desdobrar Nível Contábil"
		'
		'chkUtilizaDesdobramento
		'
		Me.chkUtilizaDesdobramento.BackColor = System.Drawing.SystemColors.Control
		Me.chkUtilizaDesdobramento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkUtilizaDesdobramento.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkUtilizaDesdobramento.Location = New System.Drawing.Point(20, 24)
		Me.chkUtilizaDesdobramento.Name = "chkUtilizaDesdobramento"
		Me.chkUtilizaDesdobramento.Size = New System.Drawing.Size(139, 18)
		Me.chkUtilizaDesdobramento.TabIndex = 18
		Me.chkUtilizaDesdobramento.Text = "&Utilizar desdobramento"
		Me.chkUtilizaDesdobramento.UseVisualStyleBackColor = False
		'
		'msknrNivel
		'
		Me.msknrNivel.Caption = "Até o Nível:"
		Me.msknrNivel.ConsiderNullAsZero = False
		Me.msknrNivel.DataType = SUControls.SUMaskDataType.Number
		Me.msknrNivel.Enabled = False
		Me.msknrNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.msknrNivel.KeyPreview = True
		Me.msknrNivel.Location = New System.Drawing.Point(164, 20)
		Me.msknrNivel.Mask = "##"
		Me.msknrNivel.Name = "msknrNivel"
		Me.msknrNivel.Scrollbars = SUControls.SUMaskScrollbars.None
		Me.msknrNivel.Size = New System.Drawing.Size(93, 20)
		Me.msknrNivel.TabIndex = 19
		'
		'SpnNrNivel
		'
		Me.SpnNrNivel.Enabled = False
		Me.SpnNrNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SpnNrNivel.Location = New System.Drawing.Point(256, 20)
		Me.SpnNrNivel.Name = "SpnNrNivel"
		Me.SpnNrNivel.Size = New System.Drawing.Size(17, 19)
		Me.SpnNrNivel.TabIndex = 25
		Me.SpnNrNivel.TabStop = False
		'
		'fraExercicioAnterior
		'
		Me.fraExercicioAnterior.BackColor = System.Drawing.SystemColors.Control
		Me.fraExercicioAnterior.Controls.Add(optListarMovPeriodo)
		Me.fraExercicioAnterior.Controls.Add(optListarMovAnual)
		Me.fraExercicioAnterior.Controls.Add(optNaoListar)
		Me.fraExercicioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraExercicioAnterior.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraExercicioAnterior.Location = New System.Drawing.Point(4, 391)
		Me.fraExercicioAnterior.Name = "fraExercicioAnterior"
		Me.fraExercicioAnterior.Size = New System.Drawing.Size(521, 53)
		Me.fraExercicioAnterior.TabIndex = 15
		Me.fraExercicioAnterior.TabStop = False
		Me.fraExercicioAnterior.Text = "Valores do Exercício Anterior"
		'
		'optListarMovPeriodo
		'
		Me.optListarMovPeriodo.BackColor = System.Drawing.SystemColors.Control
		Me.optListarMovPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optListarMovPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optListarMovPeriodo.Location = New System.Drawing.Point(336, 22)
		Me.optListarMovPeriodo.Name = "optListarMovPeriodo"
		Me.optListarMovPeriodo.Size = New System.Drawing.Size(167, 21)
		Me.optListarMovPeriodo.TabIndex = 17
		Me.optListarMovPeriodo.TabStop = True
		Me.optListarMovPeriodo.Text = "Listar movimento por p&eríodo"
		Me.ToolTip1.SetToolTip(Me.optListarMovPeriodo, "Lista o movimento considerando o período selecionado")
		Me.optListarMovPeriodo.UseVisualStyleBackColor = False
		'
		'optListarMovAnual
		'
		Me.optListarMovAnual.BackColor = System.Drawing.SystemColors.Control
		Me.optListarMovAnual.Checked = True
		Me.optListarMovAnual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optListarMovAnual.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optListarMovAnual.Location = New System.Drawing.Point(156, 22)
		Me.optListarMovAnual.Name = "optListarMovAnual"
		Me.optListarMovAnual.Size = New System.Drawing.Size(139, 21)
		Me.optListarMovAnual.TabIndex = 16
		Me.optListarMovAnual.TabStop = True
		Me.optListarMovAnual.Text = "Listar &movimento anual"
		Me.ToolTip1.SetToolTip(Me.optListarMovAnual, "Lista o movimento anual, independente do período selecionado")
		Me.optListarMovAnual.UseVisualStyleBackColor = False
		'
		'optNaoListar
		'
		Me.optNaoListar.BackColor = System.Drawing.SystemColors.Control
		Me.optNaoListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optNaoListar.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optNaoListar.Location = New System.Drawing.Point(20, 22)
		Me.optNaoListar.Name = "optNaoListar"
		Me.optNaoListar.Size = New System.Drawing.Size(83, 21)
		Me.optNaoListar.TabIndex = 15
		Me.optNaoListar.TabStop = True
		Me.optNaoListar.Text = "&Não listar"
		Me.ToolTip1.SetToolTip(Me.optNaoListar, "Não lista a coluna Exercício Anterior")
		Me.optNaoListar.UseVisualStyleBackColor = False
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
		SuButtonBarButton4.AccessKey = "L"
		SuButtonBarButton4.CausesValidation = False
		SuButtonBarButton4.Default = True
		SuButtonBarButton4.Text = "Limpa"
		SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
		SuButtonBarButton5.SeparatorAfter = True
		SuButtonBarButton5.Text = "Relatório de Ativos/Passivos Financeiros e Permanentes"
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(528, 39)
		Me.sbbButtonBar.TabIndex = 27
		'
		'Frame3D1
		'
		Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D1.Controls.Add(mskdtMesInicial)
		Me.Frame3D1.Controls.Add(mskdtMesFinal)
		Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D1.Location = New System.Drawing.Point(4, 88)
		Me.Frame3D1.Name = "Frame3D1"
		Me.Frame3D1.Size = New System.Drawing.Size(521, 46)
		Me.Frame3D1.TabIndex = 1
		Me.Frame3D1.TabStop = False
		Me.Frame3D1.Text = "Período"
		'
		'mskdtMesInicial
		'
		Me.mskdtMesInicial.Caption = "Data Inicial:"
		Me.mskdtMesInicial.ConsiderNullAsZero = False
		Me.mskdtMesInicial.DataType = SUControls.SUMaskDataType.DateType
		Me.mskdtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtMesInicial.HelpButton = True
		Me.mskdtMesInicial.KeyPreview = True
		Me.mskdtMesInicial.Location = New System.Drawing.Point(10, 18)
		Me.mskdtMesInicial.Mask = "DD/MM/YYYY"
		Me.mskdtMesInicial.Name = "mskdtMesInicial"
		Me.mskdtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.None
		Me.mskdtMesInicial.Size = New System.Drawing.Size(168, 20)
		Me.mskdtMesInicial.TabIndex = 1
		Me.mskdtMesInicial.Version = SUControls.SUMaskButton.DateCalendar
		'
		'mskdtMesFinal
		'
		Me.mskdtMesFinal.Caption = "Data Final:"
		Me.mskdtMesFinal.ConsiderNullAsZero = False
		Me.mskdtMesFinal.DataType = SUControls.SUMaskDataType.DateType
		Me.mskdtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtMesFinal.HelpButton = True
		Me.mskdtMesFinal.KeyPreview = True
		Me.mskdtMesFinal.Location = New System.Drawing.Point(190, 18)
		Me.mskdtMesFinal.Mask = "DD/MM/YYYY"
		Me.mskdtMesFinal.Name = "mskdtMesFinal"
		Me.mskdtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.None
		Me.mskdtMesFinal.Size = New System.Drawing.Size(164, 20)
		Me.mskdtMesFinal.TabIndex = 2
		Me.mskdtMesFinal.Version = SUControls.SUMaskButton.DateCalendar
		'
		'fraFiltro
		'
		Me.fraFiltro.BackColor = System.Drawing.SystemColors.Control
		Me.fraFiltro.Controls.Add(chkSuperavitDeficitFinanceiro)
		Me.fraFiltro.Controls.Add(chkListaContaCompensacao)
		Me.fraFiltro.Controls.Add(chkListaAtivoPassivo)
		Me.fraFiltro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraFiltro.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraFiltro.Location = New System.Drawing.Point(4, 240)
		Me.fraFiltro.Name = "fraFiltro"
		Me.fraFiltro.Size = New System.Drawing.Size(521, 77)
		Me.fraFiltro.TabIndex = 8
		Me.fraFiltro.TabStop = False
		Me.fraFiltro.Text = "Filtro"
		'
		'chkSuperavitDeficitFinanceiro
		'
		Me.chkSuperavitDeficitFinanceiro.BackColor = System.Drawing.SystemColors.Control
		Me.chkSuperavitDeficitFinanceiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSuperavitDeficitFinanceiro.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSuperavitDeficitFinanceiro.Location = New System.Drawing.Point(20, 56)
		Me.chkSuperavitDeficitFinanceiro.Name = "chkSuperavitDeficitFinanceiro"
		Me.chkSuperavitDeficitFinanceiro.Size = New System.Drawing.Size(219, 18)
		Me.chkSuperavitDeficitFinanceiro.TabIndex = 10
		Me.chkSuperavitDeficitFinanceiro.Text = "Qua&dro do Superávit/Déficit Financeiro"
		Me.chkSuperavitDeficitFinanceiro.UseVisualStyleBackColor = False
		'
		'chkListaContaCompensacao
		'
		Me.chkListaContaCompensacao.BackColor = System.Drawing.SystemColors.Control
		Me.chkListaContaCompensacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkListaContaCompensacao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkListaContaCompensacao.Location = New System.Drawing.Point(20, 16)
		Me.chkListaContaCompensacao.Name = "chkListaContaCompensacao"
		Me.chkListaContaCompensacao.Size = New System.Drawing.Size(203, 18)
		Me.chkListaContaCompensacao.TabIndex = 8
		Me.chkListaContaCompensacao.Text = "&Quadro das Contas de Compensação"
		Me.chkListaContaCompensacao.UseVisualStyleBackColor = False
		'
		'chkListaAtivoPassivo
		'
		Me.chkListaAtivoPassivo.BackColor = System.Drawing.SystemColors.Control
		Me.chkListaAtivoPassivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkListaAtivoPassivo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkListaAtivoPassivo.Location = New System.Drawing.Point(20, 36)
		Me.chkListaAtivoPassivo.Name = "chkListaAtivoPassivo"
		Me.chkListaAtivoPassivo.Size = New System.Drawing.Size(299, 18)
		Me.chkListaAtivoPassivo.TabIndex = 9
		Me.chkListaAtivoPassivo.Text = "Quadro dos Ativos e &Passivos Financeiros e Permanentes"
		Me.chkListaAtivoPassivo.UseVisualStyleBackColor = False
		'
		'fraAgrupamento
		'
		Me.fraAgrupamento.BackColor = System.Drawing.SystemColors.Control
		Me.fraAgrupamento.Controls.Add(optFonteRecurso)
		Me.fraAgrupamento.Controls.Add(optFonteRecursoGrupo)
		Me.fraAgrupamento.Controls.Add(optAplicacao)
		Me.fraAgrupamento.Controls.Add(optAplicacaoGrupo)
		Me.fraAgrupamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraAgrupamento.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraAgrupamento.Location = New System.Drawing.Point(4, 318)
		Me.fraAgrupamento.Name = "fraAgrupamento"
		Me.fraAgrupamento.Size = New System.Drawing.Size(521, 72)
		Me.fraAgrupamento.TabIndex = 11
		Me.fraAgrupamento.TabStop = False
		Me.fraAgrupamento.Text = "Agrupamento do quadro do Superávit/Déficit Financeiro"
		'
		'optFonteRecurso
		'
		Me.optFonteRecurso.BackColor = System.Drawing.SystemColors.Control
		Me.optFonteRecurso.Checked = True
		Me.optFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFonteRecurso.Location = New System.Drawing.Point(20, 24)
		Me.optFonteRecurso.Name = "optFonteRecurso"
		Me.optFonteRecurso.Size = New System.Drawing.Size(153, 18)
		Me.optFonteRecurso.TabIndex = 11
		Me.optFonteRecurso.TabStop = True
		Me.optFonteRecurso.Text = "&Fonte de Recursos"
		Me.optFonteRecurso.UseVisualStyleBackColor = False
		'
		'optFonteRecursoGrupo
		'
		Me.optFonteRecursoGrupo.BackColor = System.Drawing.SystemColors.Control
		Me.optFonteRecursoGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optFonteRecursoGrupo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFonteRecursoGrupo.Location = New System.Drawing.Point(264, 24)
		Me.optFonteRecursoGrupo.Name = "optFonteRecursoGrupo"
		Me.optFonteRecursoGrupo.Size = New System.Drawing.Size(165, 18)
		Me.optFonteRecursoGrupo.TabIndex = 12
		Me.optFonteRecursoGrupo.TabStop = True
		Me.optFonteRecursoGrupo.Text = "Grupo de Fon&te de Recursos"
		Me.optFonteRecursoGrupo.UseVisualStyleBackColor = False
		'
		'optAplicacao
		'
		Me.optAplicacao.BackColor = System.Drawing.SystemColors.Control
		Me.optAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optAplicacao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optAplicacao.Location = New System.Drawing.Point(20, 48)
		Me.optAplicacao.Name = "optAplicacao"
		Me.optAplicacao.Size = New System.Drawing.Size(245, 18)
		Me.optAplicacao.TabIndex = 13
		Me.optAplicacao.TabStop = True
		Me.optAplicacao.Text = "Código de &Aplicação"
		Me.optAplicacao.UseVisualStyleBackColor = False
		'
		'optAplicacaoGrupo
		'
		Me.optAplicacaoGrupo.BackColor = System.Drawing.SystemColors.Control
		Me.optAplicacaoGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optAplicacaoGrupo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optAplicacaoGrupo.Location = New System.Drawing.Point(264, 48)
		Me.optAplicacaoGrupo.Name = "optAplicacaoGrupo"
		Me.optAplicacaoGrupo.Size = New System.Drawing.Size(259, 18)
		Me.optAplicacaoGrupo.TabIndex = 14
		Me.optAplicacaoGrupo.TabStop = True
		Me.optAplicacaoGrupo.Text = "&Grupo de Código de Aplicação"
		Me.optAplicacaoGrupo.UseVisualStyleBackColor = False
		'
		'frmBalancoPatrimonialAnexo14
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(528, 501)
		Me.Controls.Add(sbbButtonBar)
		Me.Controls.Add(Frame3D4)
		Me.Controls.Add(Frame1)
		Me.Controls.Add(Frame3D2)
		Me.Controls.Add(FraNivelContabil)
		Me.Controls.Add(fraExercicioAnterior)
		Me.Controls.Add(Frame3D1)
		Me.Controls.Add(fraFiltro)
		Me.Controls.Add(fraAgrupamento)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(561, 158)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmBalancoPatrimonialAnexo14"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Anexo 14 - Balanço Patrimonial"
		Me.Frame3D4.ResumeLayout(False)
		CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame1.ResumeLayout(False)
		Me.Frame3D2.ResumeLayout(False)
		CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).EndInit()
		Me.FraNivelContabil.ResumeLayout(False)
		CType(Me.msknrNivel, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.SpnNrNivel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraExercicioAnterior.ResumeLayout(False)
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame3D1.ResumeLayout(False)
		CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraFiltro.ResumeLayout(False)
		Me.fraAgrupamento.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class

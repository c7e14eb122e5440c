<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoDesligamento
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrTipoDesligamento)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoDesligamento))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton11 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame3D3 = New SUControls.SUFrame
        Me.SSTab = New SUControls.SUTab
        Me.SSTab_TabPage0 = New System.Windows.Forms.TabPage
        Me.SuTabAssist1 = New SUControls.SUTabAssist
        Me.chkinSaldoSalarioAnalitico = New SUControls.SUCheckBox
        Me.chkinSaldoSalario = New SUControls.SUCheckBox
        Me.SSTab_TabPage1 = New System.Windows.Forms.TabPage
        Me.SuTabAssist2 = New SUControls.SUTabAssist
        Me.chkinFeriasVencidas = New SUControls.SUCheckBox
        Me.fraFeriasVencidas = New SUControls.SUFrame
        Me.mskpcFerias_001 = New SUControls.SUMask
        Me.mskpcFerias_000 = New SUControls.SUMask
        Me.mskcdTipoMedia_002 = New SUControls.SUMask
        Me.SSTab_TabPage2 = New System.Windows.Forms.TabPage
        Me.SuTabAssist4 = New SUControls.SUTabAssist
        Me.chkinFeriasProporcionais = New SUControls.SUCheckBox
        Me.fraFeriasProporcionais = New SUControls.SUFrame
        Me.mskcdTipoMedia_003 = New SUControls.SUMask
        Me.mskpcFerias_002 = New SUControls.SUMask
        Me.mskpcFerias_003 = New SUControls.SUMask
        Me.Label1_013 = New SUControls.SULabel
        Me.Label1_014 = New SUControls.SULabel
        Me.SSTab_TabPage3 = New System.Windows.Forms.TabPage
        Me.SuTabAssist3 = New SUControls.SUTabAssist
        Me.chkin13Salario = New SUControls.SUCheckBox
        Me.fra13Salario = New SUControls.SUFrame
        Me.mskcdTipoMedia_001 = New SUControls.SUMask
        Me.SSTab_TabPage4 = New System.Windows.Forms.TabPage
        Me.mskpcFGTSMulta = New SUControls.SUMask
        Me.TxtCdMovimentacaoFgts = New SUControls.SUMask
        Me.mskpcMultaAtraso = New SUControls.SUMask
        Me.txtcdSaqueFGTS = New SUControls.SUMask
        Me.SSTab_TabPage5 = New System.Windows.Forms.TabPage
        Me.chkin14Salario = New SUControls.SUCheckBox
        Me.fra14Salario = New SUControls.SUFrame
        Me.mskcdTipoMedia_004 = New SUControls.SUMask
        Me.cmdProximoIntervalo = New SUControls.SUFocusButton
        Me.cmdIntervaloAnterior = New SUControls.SUFocusButton
        Me.cmdPrimeiroIntervalo = New SUControls.SUFocusButton
        Me.cmdUltimoIntervalo = New SUControls.SUFocusButton
        Me.mskvlMesesMinimo = New SUControls.SUMask
        Me.mskvlMesesMaximo = New SUControls.SUMask
        Me.Label1_008 = New SUControls.SULabel
        Me.fraAvisoPrevio = New SUControls.SUFrame
        Me.chkinRecolheGrfp = New SUControls.SUCheckBox
        Me.chkinAvisoPrevio = New SUControls.SUCheckBox
        Me.msknrDiasAvisoPrevio = New SUControls.SUMask
        Me.mskTipoMedias = New SUControls.SUMask
        Me.mskcdCAGED = New SUControls.SUMask
        Me.mskCdRais = New SUControls.SUMask
        Me.cmdProximoTipoDesl = New SUControls.SUFocusButton
        Me.cmdTipoDeslAnterior = New SUControls.SUFocusButton
        Me.cmdPrimeiroTipoDesl = New SUControls.SUFocusButton
        Me.cmdUltimoTipoDesl = New SUControls.SUFocusButton
        Me.mskCdDesligamento = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.txtdsDesligamento = New SUControls.SUMask
        Me.mskMotivoDesligamento = New SUControls.SUMask
        Me.txtDsMotivoDesligamento = New SUControls.SUMask
        Me.Frame3D3.SuspendLayout()
        CType(Me.SSTab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab.SuspendLayout()
        Me.SSTab_TabPage0.SuspendLayout()
        Me.SSTab_TabPage1.SuspendLayout()
        Me.fraFeriasVencidas.SuspendLayout()
        CType(Me.mskpcFerias_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskpcFerias_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoMedia_002, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab_TabPage2.SuspendLayout()
        Me.fraFeriasProporcionais.SuspendLayout()
        CType(Me.mskcdTipoMedia_003, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskpcFerias_002, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskpcFerias_003, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab_TabPage3.SuspendLayout()
        Me.fra13Salario.SuspendLayout()
        CType(Me.mskcdTipoMedia_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab_TabPage4.SuspendLayout()
        CType(Me.mskpcFGTSMulta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtCdMovimentacaoFgts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskpcMultaAtraso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdSaqueFGTS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab_TabPage5.SuspendLayout()
        Me.fra14Salario.SuspendLayout()
        CType(Me.mskcdTipoMedia_004, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlMesesMinimo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlMesesMaximo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraAvisoPrevio.SuspendLayout()
        CType(Me.msknrDiasAvisoPrevio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTipoMedias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCAGED, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdRais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdDesligamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsDesligamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMotivoDesligamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsMotivoDesligamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.SSTab)
        Me.Frame3D3.Controls.Add(Me.cmdProximoIntervalo)
        Me.Frame3D3.Controls.Add(Me.cmdIntervaloAnterior)
        Me.Frame3D3.Controls.Add(Me.cmdPrimeiroIntervalo)
        Me.Frame3D3.Controls.Add(Me.cmdUltimoIntervalo)
        Me.Frame3D3.Controls.Add(Me.mskvlMesesMinimo)
        Me.Frame3D3.Controls.Add(Me.mskvlMesesMaximo)
        Me.Frame3D3.Controls.Add(Me.Label1_008)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(8, 224)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(795, 239)
        Me.Frame3D3.TabIndex = 10
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Intervalos"
        '
        'SSTab
        '
        Me.SSTab.Controls.Add(Me.SSTab_TabPage0)
        Me.SSTab.Controls.Add(Me.SSTab_TabPage1)
        Me.SSTab.Controls.Add(Me.SSTab_TabPage2)
        Me.SSTab.Controls.Add(Me.SSTab_TabPage3)
        Me.SSTab.Controls.Add(Me.SSTab_TabPage4)
        Me.SSTab.Controls.Add(Me.SSTab_TabPage5)
        Me.SSTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab.Location = New System.Drawing.Point(21, 48)
        Me.SSTab.Multiline = True
        Me.SSTab.Name = "SSTab"
        Me.SSTab.SelectedIndex = 0
        Me.SSTab.ShowToolTips = True
        Me.SSTab.Size = New System.Drawing.Size(761, 169)
        Me.SSTab.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab.Tab = 0
        Me.SSTab.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab.TabIndex = 12
        Me.SSTab.TabMaxWidth = 0
        Me.SSTab.TabStop = False
        '
        'SSTab_TabPage0
        '
        Me.SSTab_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_TabPage0.Controls.Add(Me.SuTabAssist1)
        Me.SSTab_TabPage0.Controls.Add(Me.chkinSaldoSalarioAnalitico)
        Me.SSTab_TabPage0.Controls.Add(Me.chkinSaldoSalario)
        Me.SSTab_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab_TabPage0.Name = "SSTab_TabPage0"
        Me.SSTab_TabPage0.Size = New System.Drawing.Size(753, 141)
        Me.SSTab_TabPage0.TabIndex = 0
        Me.SSTab_TabPage0.Text = "Salário"
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(300, 77)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(52, 13)
        Me.SuTabAssist1.TabIndex = 15
        Me.SuTabAssist1.TabObject = "SSTab"
        Me.SuTabAssist1.TabPage = 0
        '
        'chkinSaldoSalarioAnalitico
        '
        Me.chkinSaldoSalarioAnalitico.BackColor = System.Drawing.SystemColors.Control
        Me.chkinSaldoSalarioAnalitico.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinSaldoSalarioAnalitico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinSaldoSalarioAnalitico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinSaldoSalarioAnalitico.Location = New System.Drawing.Point(98, 54)
        Me.chkinSaldoSalarioAnalitico.Name = "chkinSaldoSalarioAnalitico"
        Me.chkinSaldoSalarioAnalitico.Size = New System.Drawing.Size(76, 21)
        Me.chkinSaldoSalarioAnalitico.TabIndex = 13
        Me.chkinSaldoSalarioAnalitico.Text = "A&nalítico:"
        Me.chkinSaldoSalarioAnalitico.UseVisualStyleBackColor = False
        Me.chkinSaldoSalarioAnalitico.Visible = False
        '
        'chkinSaldoSalario
        '
        Me.chkinSaldoSalario.BackColor = System.Drawing.SystemColors.Control
        Me.chkinSaldoSalario.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinSaldoSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinSaldoSalario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinSaldoSalario.Location = New System.Drawing.Point(64, 28)
        Me.chkinSaldoSalario.Name = "chkinSaldoSalario"
        Me.chkinSaldoSalario.Size = New System.Drawing.Size(110, 21)
        Me.chkinSaldoSalario.TabIndex = 12
        Me.chkinSaldoSalario.Text = "Sal&do de Salário:"
        Me.chkinSaldoSalario.UseVisualStyleBackColor = False
        '
        'SSTab_TabPage1
        '
        Me.SSTab_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_TabPage1.Controls.Add(Me.SuTabAssist2)
        Me.SSTab_TabPage1.Controls.Add(Me.chkinFeriasVencidas)
        Me.SSTab_TabPage1.Controls.Add(Me.fraFeriasVencidas)
        Me.SSTab_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab_TabPage1.Name = "SSTab_TabPage1"
        Me.SSTab_TabPage1.Size = New System.Drawing.Size(753, 141)
        Me.SSTab_TabPage1.TabIndex = 1
        Me.SSTab_TabPage1.Text = "Férias Vencidas"
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(600, 50)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(52, 13)
        Me.SuTabAssist2.TabIndex = 17
        Me.SuTabAssist2.TabObject = "SSTab"
        Me.SuTabAssist2.TabPage = 1
        '
        'chkinFeriasVencidas
        '
        Me.chkinFeriasVencidas.BackColor = System.Drawing.SystemColors.Control
        Me.chkinFeriasVencidas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinFeriasVencidas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinFeriasVencidas.Location = New System.Drawing.Point(40, 28)
        Me.chkinFeriasVencidas.Name = "chkinFeriasVencidas"
        Me.chkinFeriasVencidas.Size = New System.Drawing.Size(290, 18)
        Me.chkinFeriasVencidas.TabIndex = 15
        Me.chkinFeriasVencidas.Text = "Férias Vencidas (Período Aquisitivo Fec&hado)"
        Me.chkinFeriasVencidas.UseVisualStyleBackColor = False
        '
        'fraFeriasVencidas
        '
        Me.fraFeriasVencidas.BackColor = System.Drawing.SystemColors.Control
        Me.fraFeriasVencidas.Controls.Add(Me.mskpcFerias_001)
        Me.fraFeriasVencidas.Controls.Add(Me.mskpcFerias_000)
        Me.fraFeriasVencidas.Controls.Add(Me.mskcdTipoMedia_002)
        Me.fraFeriasVencidas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFeriasVencidas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFeriasVencidas.Location = New System.Drawing.Point(24, 28)
        Me.fraFeriasVencidas.Name = "fraFeriasVencidas"
        Me.fraFeriasVencidas.Size = New System.Drawing.Size(550, 73)
        Me.fraFeriasVencidas.TabIndex = 16
        Me.fraFeriasVencidas.TabStop = False
        '
        'mskpcFerias_001
        '
        Me.mskpcFerias_001.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskpcFerias_001.Caption = "Percentual 1/3 Média:"
        Me.mskpcFerias_001.ConsiderNullAsZero = False
        Me.mskpcFerias_001.DataType = SUControls.SUMaskDataType.Mumber
        Me.mskpcFerias_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskpcFerias_001.KeyPreview = True
        Me.mskpcFerias_001.Location = New System.Drawing.Point(353, 22)
        Me.mskpcFerias_001.Mask = "##0,0000"
        Me.mskpcFerias_001.Name = "mskpcFerias_001"
        Me.mskpcFerias_001.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskpcFerias_001.Size = New System.Drawing.Size(179, 20)
        Me.mskpcFerias_001.TabIndex = 15
        '
        'mskpcFerias_000
        '
        Me.mskpcFerias_000.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskpcFerias_000.Caption = "Percentual 1/3 Férias:"
        Me.mskpcFerias_000.ConsiderNullAsZero = False
        Me.mskpcFerias_000.DataType = SUControls.SUMaskDataType.Mumber
        Me.mskpcFerias_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskpcFerias_000.KeyPreview = True
        Me.mskpcFerias_000.Location = New System.Drawing.Point(92, 24)
        Me.mskpcFerias_000.Mask = "##0,0000"
        Me.mskpcFerias_000.Name = "mskpcFerias_000"
        Me.mskpcFerias_000.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskpcFerias_000.Size = New System.Drawing.Size(179, 20)
        Me.mskpcFerias_000.TabIndex = 14
        '
        'mskcdTipoMedia_002
        '
        Me.mskcdTipoMedia_002.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdTipoMedia_002.Caption = "Tipo de Média:"
        Me.mskcdTipoMedia_002.ConsiderNullAsZero = False
        Me.mskcdTipoMedia_002.DataType = SUControls.SUMaskDataType.Mumber
        Me.mskcdTipoMedia_002.DescriptionLength = 25
        Me.mskcdTipoMedia_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoMedia_002.HelpButton = True
        Me.mskcdTipoMedia_002.KeyPreview = True
        Me.mskcdTipoMedia_002.Location = New System.Drawing.Point(128, 45)
        Me.mskcdTipoMedia_002.Mask = "####"
        Me.mskcdTipoMedia_002.Name = "mskcdTipoMedia_002"
        Me.mskcdTipoMedia_002.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskcdTipoMedia_002.Size = New System.Drawing.Size(416, 20)
        Me.mskcdTipoMedia_002.TabIndex = 16
        '
        'SSTab_TabPage2
        '
        Me.SSTab_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_TabPage2.Controls.Add(Me.SuTabAssist4)
        Me.SSTab_TabPage2.Controls.Add(Me.chkinFeriasProporcionais)
        Me.SSTab_TabPage2.Controls.Add(Me.fraFeriasProporcionais)
        Me.SSTab_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTab_TabPage2.Name = "SSTab_TabPage2"
        Me.SSTab_TabPage2.Size = New System.Drawing.Size(753, 141)
        Me.SSTab_TabPage2.TabIndex = 2
        Me.SSTab_TabPage2.Text = "Férias Proporcionais"
        '
        'SuTabAssist4
        '
        Me.SuTabAssist4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist4.Location = New System.Drawing.Point(602, 80)
        Me.SuTabAssist4.Name = "SuTabAssist4"
        Me.SuTabAssist4.Size = New System.Drawing.Size(52, 13)
        Me.SuTabAssist4.TabIndex = 22
        Me.SuTabAssist4.TabObject = "SSTab"
        Me.SuTabAssist4.TabPage = 2
        '
        'chkinFeriasProporcionais
        '
        Me.chkinFeriasProporcionais.BackColor = System.Drawing.SystemColors.Control
        Me.chkinFeriasProporcionais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinFeriasProporcionais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinFeriasProporcionais.Location = New System.Drawing.Point(40, 12)
        Me.chkinFeriasProporcionais.Name = "chkinFeriasProporcionais"
        Me.chkinFeriasProporcionais.Size = New System.Drawing.Size(299, 18)
        Me.chkinFeriasProporcionais.TabIndex = 20
        Me.chkinFeriasProporcionais.Text = "Férias Proporcionais (Período A&quisitivo Aberto)"
        Me.chkinFeriasProporcionais.UseVisualStyleBackColor = False
        '
        'fraFeriasProporcionais
        '
        Me.fraFeriasProporcionais.BackColor = System.Drawing.SystemColors.Control
        Me.fraFeriasProporcionais.Controls.Add(Me.mskcdTipoMedia_003)
        Me.fraFeriasProporcionais.Controls.Add(Me.mskpcFerias_002)
        Me.fraFeriasProporcionais.Controls.Add(Me.mskpcFerias_003)
        Me.fraFeriasProporcionais.Controls.Add(Me.Label1_013)
        Me.fraFeriasProporcionais.Controls.Add(Me.Label1_014)
        Me.fraFeriasProporcionais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFeriasProporcionais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFeriasProporcionais.Location = New System.Drawing.Point(24, 12)
        Me.fraFeriasProporcionais.Name = "fraFeriasProporcionais"
        Me.fraFeriasProporcionais.Size = New System.Drawing.Size(550, 73)
        Me.fraFeriasProporcionais.TabIndex = 21
        Me.fraFeriasProporcionais.TabStop = False
        '
        'mskcdTipoMedia_003
        '
        Me.mskcdTipoMedia_003.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdTipoMedia_003.Caption = "Tipo de Média:"
        Me.mskcdTipoMedia_003.ConsiderNullAsZero = False
        Me.mskcdTipoMedia_003.DataType = SUControls.SUMaskDataType.Mumber
        Me.mskcdTipoMedia_003.DescriptionLength = 25
        Me.mskcdTipoMedia_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoMedia_003.HelpButton = True
        Me.mskcdTipoMedia_003.KeyPreview = True
        Me.mskcdTipoMedia_003.Location = New System.Drawing.Point(128, 45)
        Me.mskcdTipoMedia_003.Mask = "####"
        Me.mskcdTipoMedia_003.Name = "mskcdTipoMedia_003"
        Me.mskcdTipoMedia_003.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskcdTipoMedia_003.Size = New System.Drawing.Size(416, 20)
        Me.mskcdTipoMedia_003.TabIndex = 19
        '
        'mskpcFerias_002
        '
        Me.mskpcFerias_002.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskpcFerias_002.ConsiderNullAsZero = False
        Me.mskpcFerias_002.DataType = SUControls.SUMaskDataType.Mumber
        Me.mskpcFerias_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskpcFerias_002.KeyPreview = True
        Me.mskpcFerias_002.Location = New System.Drawing.Point(208, 22)
        Me.mskpcFerias_002.Mask = "##0,0000"
        Me.mskpcFerias_002.Name = "mskpcFerias_002"
        Me.mskpcFerias_002.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskpcFerias_002.Size = New System.Drawing.Size(63, 20)
        Me.mskpcFerias_002.TabIndex = 17
        '
        'mskpcFerias_003
        '
        Me.mskpcFerias_003.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskpcFerias_003.ConsiderNullAsZero = False
        Me.mskpcFerias_003.DataType = SUControls.SUMaskDataType.Mumber
        Me.mskpcFerias_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskpcFerias_003.KeyPreview = True
        Me.mskpcFerias_003.Location = New System.Drawing.Point(469, 22)
        Me.mskpcFerias_003.Mask = "##0,0000"
        Me.mskpcFerias_003.Name = "mskpcFerias_003"
        Me.mskpcFerias_003.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskpcFerias_003.Size = New System.Drawing.Size(63, 20)
        Me.mskpcFerias_003.TabIndex = 18
        '
        'Label1_013
        '
        Me.Label1_013.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_013.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_013.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_013.Location = New System.Drawing.Point(76, 23)
        Me.Label1_013.Name = "Label1_013"
        Me.Label1_013.Size = New System.Drawing.Size(128, 13)
        Me.Label1_013.TabIndex = 46
        Me.Label1_013.Text = "Percentual 1/3 Férias:"
        Me.Label1_013.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_014
        '
        Me.Label1_014.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_014.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_014.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_014.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_014.Location = New System.Drawing.Point(338, 23)
        Me.Label1_014.Name = "Label1_014"
        Me.Label1_014.Size = New System.Drawing.Size(128, 13)
        Me.Label1_014.TabIndex = 45
        Me.Label1_014.Text = "Percentual 1/3 Média:"
        Me.Label1_014.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SSTab_TabPage3
        '
        Me.SSTab_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_TabPage3.Controls.Add(Me.SuTabAssist3)
        Me.SSTab_TabPage3.Controls.Add(Me.chkin13Salario)
        Me.SSTab_TabPage3.Controls.Add(Me.fra13Salario)
        Me.SSTab_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.SSTab_TabPage3.Name = "SSTab_TabPage3"
        Me.SSTab_TabPage3.Size = New System.Drawing.Size(753, 141)
        Me.SSTab_TabPage3.TabIndex = 3
        Me.SSTab_TabPage3.Text = "13º Salário"
        '
        'SuTabAssist3
        '
        Me.SuTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist3.Location = New System.Drawing.Point(564, 70)
        Me.SuTabAssist3.Name = "SuTabAssist3"
        Me.SuTabAssist3.Size = New System.Drawing.Size(52, 13)
        Me.SuTabAssist3.TabIndex = 26
        Me.SuTabAssist3.TabObject = "SSTab"
        Me.SuTabAssist3.TabPage = 3
        '
        'chkin13Salario
        '
        Me.chkin13Salario.BackColor = System.Drawing.SystemColors.Control
        Me.chkin13Salario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkin13Salario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkin13Salario.Location = New System.Drawing.Point(40, 12)
        Me.chkin13Salario.Name = "chkin13Salario"
        Me.chkin13Salario.Size = New System.Drawing.Size(88, 18)
        Me.chkin13Salario.TabIndex = 24
        Me.chkin13Salario.Text = "1&3º Salário"
        Me.chkin13Salario.UseVisualStyleBackColor = False
        '
        'fra13Salario
        '
        Me.fra13Salario.BackColor = System.Drawing.SystemColors.Control
        Me.fra13Salario.Controls.Add(Me.mskcdTipoMedia_001)
        Me.fra13Salario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fra13Salario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fra13Salario.Location = New System.Drawing.Point(24, 12)
        Me.fra13Salario.Name = "fra13Salario"
        Me.fra13Salario.Size = New System.Drawing.Size(465, 66)
        Me.fra13Salario.TabIndex = 25
        Me.fra13Salario.TabStop = False
        '
        'mskcdTipoMedia_001
        '
        Me.mskcdTipoMedia_001.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdTipoMedia_001.Caption = "Tipo de Média:"
        Me.mskcdTipoMedia_001.ConsiderNullAsZero = False
        Me.mskcdTipoMedia_001.DataType = SUControls.SUMaskDataType.Mumber
        Me.mskcdTipoMedia_001.DescriptionLength = 25
        Me.mskcdTipoMedia_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoMedia_001.HelpButton = True
        Me.mskcdTipoMedia_001.KeyPreview = True
        Me.mskcdTipoMedia_001.Location = New System.Drawing.Point(20, 28)
        Me.mskcdTipoMedia_001.Mask = "####"
        Me.mskcdTipoMedia_001.Name = "mskcdTipoMedia_001"
        Me.mskcdTipoMedia_001.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskcdTipoMedia_001.Size = New System.Drawing.Size(418, 20)
        Me.mskcdTipoMedia_001.TabIndex = 20
        '
        'SSTab_TabPage4
        '
        Me.SSTab_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_TabPage4.Controls.Add(Me.mskpcFGTSMulta)
        Me.SSTab_TabPage4.Controls.Add(Me.TxtCdMovimentacaoFgts)
        Me.SSTab_TabPage4.Controls.Add(Me.mskpcMultaAtraso)
        Me.SSTab_TabPage4.Controls.Add(Me.txtcdSaqueFGTS)
        Me.SSTab_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.SSTab_TabPage4.Name = "SSTab_TabPage4"
        Me.SSTab_TabPage4.Size = New System.Drawing.Size(753, 141)
        Me.SSTab_TabPage4.TabIndex = 4
        Me.SSTab_TabPage4.Text = "FGTS"
        '
        'mskpcFGTSMulta
        '
        Me.mskpcFGTSMulta.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskpcFGTSMulta.Caption = "% Multa Depósitos FGTS:"
        Me.mskpcFGTSMulta.ConsiderNullAsZero = False
        Me.mskpcFGTSMulta.DataType = SUControls.SUMaskDataType.Mumber
        Me.mskpcFGTSMulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskpcFGTSMulta.KeyPreview = True
        Me.mskpcFGTSMulta.Location = New System.Drawing.Point(58, 62)
        Me.mskpcFGTSMulta.Mask = "##0,0"
        Me.mskpcFGTSMulta.Name = "mskpcFGTSMulta"
        Me.mskpcFGTSMulta.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskpcFGTSMulta.Size = New System.Drawing.Size(168, 20)
        Me.mskpcFGTSMulta.TabIndex = 23
        '
        'TxtCdMovimentacaoFgts
        '
        Me.TxtCdMovimentacaoFgts.Caption = "Código de Movimentação:"
        Me.TxtCdMovimentacaoFgts.ConsiderNullAsZero = False
        Me.TxtCdMovimentacaoFgts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCdMovimentacaoFgts.KeyPreview = True
        Me.TxtCdMovimentacaoFgts.Location = New System.Drawing.Point(58, 12)
        Me.TxtCdMovimentacaoFgts.MaxLength = 2
        Me.TxtCdMovimentacaoFgts.Name = "TxtCdMovimentacaoFgts"
        Me.TxtCdMovimentacaoFgts.Size = New System.Drawing.Size(155, 20)
        Me.TxtCdMovimentacaoFgts.TabIndex = 21
        '
        'mskpcMultaAtraso
        '
        Me.mskpcMultaAtraso.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskpcMultaAtraso.Caption = "% Multa GRFC em Atraso:"
        Me.mskpcMultaAtraso.ConsiderNullAsZero = False
        Me.mskpcMultaAtraso.DataType = SUControls.SUMaskDataType.Mumber
        Me.mskpcMultaAtraso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskpcMultaAtraso.KeyPreview = True
        Me.mskpcMultaAtraso.Location = New System.Drawing.Point(58, 85)
        Me.mskpcMultaAtraso.Mask = "##0,00"
        Me.mskpcMultaAtraso.Name = "mskpcMultaAtraso"
        Me.mskpcMultaAtraso.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskpcMultaAtraso.Size = New System.Drawing.Size(175, 20)
        Me.mskpcMultaAtraso.TabIndex = 24
        '
        'txtcdSaqueFGTS
        '
        Me.txtcdSaqueFGTS.Caption = "Código para Saque:"
        Me.txtcdSaqueFGTS.ConsiderNullAsZero = False
        Me.txtcdSaqueFGTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdSaqueFGTS.KeyPreview = True
        Me.txtcdSaqueFGTS.Location = New System.Drawing.Point(86, 38)
        Me.txtcdSaqueFGTS.MaxLength = 2
        Me.txtcdSaqueFGTS.Name = "txtcdSaqueFGTS"
        Me.txtcdSaqueFGTS.Size = New System.Drawing.Size(127, 20)
        Me.txtcdSaqueFGTS.TabIndex = 22
        '
        'SSTab_TabPage5
        '
        Me.SSTab_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_TabPage5.Controls.Add(Me.chkin14Salario)
        Me.SSTab_TabPage5.Controls.Add(Me.fra14Salario)
        Me.SSTab_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab_TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.SSTab_TabPage5.Name = "SSTab_TabPage5"
        Me.SSTab_TabPage5.Size = New System.Drawing.Size(753, 141)
        Me.SSTab_TabPage5.TabIndex = 5
        Me.SSTab_TabPage5.Text = "14º Salário"
        '
        'chkin14Salario
        '
        Me.chkin14Salario.BackColor = System.Drawing.SystemColors.Control
        Me.chkin14Salario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkin14Salario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkin14Salario.Location = New System.Drawing.Point(40, 12)
        Me.chkin14Salario.Name = "chkin14Salario"
        Me.chkin14Salario.Size = New System.Drawing.Size(88, 18)
        Me.chkin14Salario.TabIndex = 30
        Me.chkin14Salario.Text = "1&4º Salário"
        Me.chkin14Salario.UseVisualStyleBackColor = False
        '
        'fra14Salario
        '
        Me.fra14Salario.BackColor = System.Drawing.SystemColors.Control
        Me.fra14Salario.Controls.Add(Me.mskcdTipoMedia_004)
        Me.fra14Salario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fra14Salario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fra14Salario.Location = New System.Drawing.Point(24, 12)
        Me.fra14Salario.Name = "fra14Salario"
        Me.fra14Salario.Size = New System.Drawing.Size(465, 66)
        Me.fra14Salario.TabIndex = 31
        Me.fra14Salario.TabStop = False
        '
        'mskcdTipoMedia_004
        '
        Me.mskcdTipoMedia_004.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdTipoMedia_004.Caption = "Tipo Média:"
        Me.mskcdTipoMedia_004.ConsiderNullAsZero = False
        Me.mskcdTipoMedia_004.DataType = SUControls.SUMaskDataType.Mumber
        Me.mskcdTipoMedia_004.DescriptionLength = 25
        Me.mskcdTipoMedia_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoMedia_004.HelpButton = True
        Me.mskcdTipoMedia_004.KeyPreview = True
        Me.mskcdTipoMedia_004.Location = New System.Drawing.Point(40, 28)
        Me.mskcdTipoMedia_004.Mask = "####"
        Me.mskcdTipoMedia_004.Name = "mskcdTipoMedia_004"
        Me.mskcdTipoMedia_004.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskcdTipoMedia_004.Size = New System.Drawing.Size(401, 20)
        Me.mskcdTipoMedia_004.TabIndex = 26
        '
        'cmdProximoIntervalo
        '
        Me.cmdProximoIntervalo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoIntervalo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoIntervalo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoIntervalo.Image = CType(resources.GetObject("cmdProximoIntervalo.Image"), System.Drawing.Image)
        Me.cmdProximoIntervalo.Location = New System.Drawing.Point(400, 13)
        Me.cmdProximoIntervalo.Name = "cmdProximoIntervalo"
        Me.cmdProximoIntervalo.Picture = CType(resources.GetObject("cmdProximoIntervalo.Picture"), System.Drawing.Image)
        Me.cmdProximoIntervalo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoIntervalo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoIntervalo.TabIndex = 42
        Me.cmdProximoIntervalo.TabStop = False
        Me.cmdProximoIntervalo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoIntervalo.UseVisualStyleBackColor = False
        '
        'cmdIntervaloAnterior
        '
        Me.cmdIntervaloAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdIntervaloAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdIntervaloAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIntervaloAnterior.Image = CType(resources.GetObject("cmdIntervaloAnterior.Image"), System.Drawing.Image)
        Me.cmdIntervaloAnterior.Location = New System.Drawing.Point(383, 13)
        Me.cmdIntervaloAnterior.Name = "cmdIntervaloAnterior"
        Me.cmdIntervaloAnterior.Picture = CType(resources.GetObject("cmdIntervaloAnterior.Picture"), System.Drawing.Image)
        Me.cmdIntervaloAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdIntervaloAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdIntervaloAnterior.TabIndex = 41
        Me.cmdIntervaloAnterior.TabStop = False
        Me.cmdIntervaloAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdIntervaloAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroIntervalo
        '
        Me.cmdPrimeiroIntervalo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroIntervalo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroIntervalo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroIntervalo.Image = CType(resources.GetObject("cmdPrimeiroIntervalo.Image"), System.Drawing.Image)
        Me.cmdPrimeiroIntervalo.Location = New System.Drawing.Point(366, 13)
        Me.cmdPrimeiroIntervalo.Name = "cmdPrimeiroIntervalo"
        Me.cmdPrimeiroIntervalo.Picture = CType(resources.GetObject("cmdPrimeiroIntervalo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroIntervalo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroIntervalo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroIntervalo.TabIndex = 40
        Me.cmdPrimeiroIntervalo.TabStop = False
        Me.cmdPrimeiroIntervalo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroIntervalo.UseVisualStyleBackColor = False
        '
        'cmdUltimoIntervalo
        '
        Me.cmdUltimoIntervalo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoIntervalo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoIntervalo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoIntervalo.Image = CType(resources.GetObject("cmdUltimoIntervalo.Image"), System.Drawing.Image)
        Me.cmdUltimoIntervalo.Location = New System.Drawing.Point(417, 13)
        Me.cmdUltimoIntervalo.Name = "cmdUltimoIntervalo"
        Me.cmdUltimoIntervalo.Picture = CType(resources.GetObject("cmdUltimoIntervalo.Picture"), System.Drawing.Image)
        Me.cmdUltimoIntervalo.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoIntervalo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoIntervalo.TabIndex = 39
        Me.cmdUltimoIntervalo.TabStop = False
        Me.cmdUltimoIntervalo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoIntervalo.UseVisualStyleBackColor = False
        '
        'mskvlMesesMinimo
        '
        Me.mskvlMesesMinimo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskvlMesesMinimo.Caption = "de:"
        Me.mskvlMesesMinimo.ConsiderNullAsZero = False
        Me.mskvlMesesMinimo.DataType = SUControls.SUMaskDataType.Mumber
        Me.mskvlMesesMinimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlMesesMinimo.KeyPreview = True
        Me.mskvlMesesMinimo.Location = New System.Drawing.Point(226, 13)
        Me.mskvlMesesMinimo.Mask = "###"
        Me.mskvlMesesMinimo.Name = "mskvlMesesMinimo"
        Me.mskvlMesesMinimo.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskvlMesesMinimo.Size = New System.Drawing.Size(55, 20)
        Me.mskvlMesesMinimo.TabIndex = 10
        '
        'mskvlMesesMaximo
        '
        Me.mskvlMesesMaximo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskvlMesesMaximo.Caption = "até:"
        Me.mskvlMesesMaximo.ConsiderNullAsZero = False
        Me.mskvlMesesMaximo.DataType = SUControls.SUMaskDataType.Mumber
        Me.mskvlMesesMaximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlMesesMaximo.HelpButton = True
        Me.mskvlMesesMaximo.KeyPreview = True
        Me.mskvlMesesMaximo.Location = New System.Drawing.Point(288, 13)
        Me.mskvlMesesMaximo.Mask = "###"
        Me.mskvlMesesMaximo.Name = "mskvlMesesMaximo"
        Me.mskvlMesesMaximo.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskvlMesesMaximo.Size = New System.Drawing.Size(78, 20)
        Me.mskvlMesesMaximo.TabIndex = 11
        '
        'Label1_008
        '
        Me.Label1_008.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_008.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_008.Location = New System.Drawing.Point(126, 16)
        Me.Label1_008.Name = "Label1_008"
        Me.Label1_008.Size = New System.Drawing.Size(97, 13)
        Me.Label1_008.TabIndex = 43
        Me.Label1_008.Text = "Período (meses)"
        Me.Label1_008.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraAvisoPrevio
        '
        Me.fraAvisoPrevio.BackColor = System.Drawing.SystemColors.Control
        Me.fraAvisoPrevio.Controls.Add(Me.chkinRecolheGrfp)
        Me.fraAvisoPrevio.Controls.Add(Me.chkinAvisoPrevio)
        Me.fraAvisoPrevio.Controls.Add(Me.msknrDiasAvisoPrevio)
        Me.fraAvisoPrevio.Controls.Add(Me.mskTipoMedias)
        Me.fraAvisoPrevio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAvisoPrevio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAvisoPrevio.Location = New System.Drawing.Point(8, 140)
        Me.fraAvisoPrevio.Name = "fraAvisoPrevio"
        Me.fraAvisoPrevio.Size = New System.Drawing.Size(795, 75)
        Me.fraAvisoPrevio.TabIndex = 6
        Me.fraAvisoPrevio.TabStop = False
        Me.fraAvisoPrevio.Text = "Aviso Prévio"
        '
        'chkinRecolheGrfp
        '
        Me.chkinRecolheGrfp.BackColor = System.Drawing.SystemColors.Control
        Me.chkinRecolheGrfp.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinRecolheGrfp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinRecolheGrfp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinRecolheGrfp.Location = New System.Drawing.Point(66, 52)
        Me.chkinRecolheGrfp.Name = "chkinRecolheGrfp"
        Me.chkinRecolheGrfp.Size = New System.Drawing.Size(106, 21)
        Me.chkinRecolheGrfp.TabIndex = 9
        Me.chkinRecolheGrfp.Text = "&Recolhe GRRF:"
        Me.chkinRecolheGrfp.UseVisualStyleBackColor = False
        '
        'chkinAvisoPrevio
        '
        Me.chkinAvisoPrevio.BackColor = System.Drawing.SystemColors.Control
        Me.chkinAvisoPrevio.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinAvisoPrevio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinAvisoPrevio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinAvisoPrevio.Location = New System.Drawing.Point(52, 36)
        Me.chkinAvisoPrevio.Name = "chkinAvisoPrevio"
        Me.chkinAvisoPrevio.Size = New System.Drawing.Size(120, 18)
        Me.chkinAvisoPrevio.TabIndex = 7
        Me.chkinAvisoPrevio.Text = "Paga Avis&o Prévio:"
        Me.chkinAvisoPrevio.UseVisualStyleBackColor = False
        '
        'msknrDiasAvisoPrevio
        '
        Me.msknrDiasAvisoPrevio.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrDiasAvisoPrevio.Caption = "Dias para Aviso Prévio:"
        Me.msknrDiasAvisoPrevio.ConsiderNullAsZero = False
        Me.msknrDiasAvisoPrevio.DataType = SUControls.SUMaskDataType.Mumber
        Me.msknrDiasAvisoPrevio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrDiasAvisoPrevio.KeyPreview = True
        Me.msknrDiasAvisoPrevio.Location = New System.Drawing.Point(200, 32)
        Me.msknrDiasAvisoPrevio.Mask = "###"
        Me.msknrDiasAvisoPrevio.Name = "msknrDiasAvisoPrevio"
        Me.msknrDiasAvisoPrevio.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.msknrDiasAvisoPrevio.Size = New System.Drawing.Size(151, 20)
        Me.msknrDiasAvisoPrevio.TabIndex = 8
        '
        'mskTipoMedias
        '
        Me.mskTipoMedias.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskTipoMedias.Caption = "Tipo de Média:"
        Me.mskTipoMedias.ConsiderNullAsZero = False
        Me.mskTipoMedias.DataType = SUControls.SUMaskDataType.Mumber
        Me.mskTipoMedias.DescriptionLength = 25
        Me.mskTipoMedias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTipoMedias.HelpButton = True
        Me.mskTipoMedias.KeyPreview = True
        Me.mskTipoMedias.Location = New System.Drawing.Point(69, 12)
        Me.mskTipoMedias.Mask = "####"
        Me.mskTipoMedias.Name = "mskTipoMedias"
        Me.mskTipoMedias.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskTipoMedias.Size = New System.Drawing.Size(418, 20)
        Me.mskTipoMedias.TabIndex = 6
        '
        'mskcdCAGED
        '
        Me.mskcdCAGED.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdCAGED.Caption = "Código do CAGED:"
        Me.mskcdCAGED.ConsiderNullAsZero = False
        Me.mskcdCAGED.DataType = SUControls.SUMaskDataType.Mumber
        Me.mskcdCAGED.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCAGED.KeyPreview = True
        Me.mskcdCAGED.Location = New System.Drawing.Point(156, 83)
        Me.mskcdCAGED.Mask = "##"
        Me.mskcdCAGED.Name = "mskcdCAGED"
        Me.mskcdCAGED.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskcdCAGED.Size = New System.Drawing.Size(125, 20)
        Me.mskcdCAGED.TabIndex = 3
        '
        'mskCdRais
        '
        Me.mskCdRais.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdRais.Caption = "Código da RAIS:"
        Me.mskCdRais.ConsiderNullAsZero = False
        Me.mskCdRais.DataType = SUControls.SUMaskDataType.Mumber
        Me.mskCdRais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdRais.KeyPreview = True
        Me.mskCdRais.Location = New System.Drawing.Point(9, 83)
        Me.mskCdRais.Mask = "##"
        Me.mskCdRais.Name = "mskCdRais"
        Me.mskCdRais.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskCdRais.Size = New System.Drawing.Size(111, 20)
        Me.mskCdRais.TabIndex = 2
        '
        'cmdProximoTipoDesl
        '
        Me.cmdProximoTipoDesl.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoTipoDesl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoTipoDesl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoTipoDesl.Image = CType(resources.GetObject("cmdProximoTipoDesl.Image"), System.Drawing.Image)
        Me.cmdProximoTipoDesl.Location = New System.Drawing.Point(173, 39)
        Me.cmdProximoTipoDesl.Name = "cmdProximoTipoDesl"
        Me.cmdProximoTipoDesl.Picture = CType(resources.GetObject("cmdProximoTipoDesl.Picture"), System.Drawing.Image)
        Me.cmdProximoTipoDesl.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoTipoDesl.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoTipoDesl.TabIndex = 33
        Me.cmdProximoTipoDesl.TabStop = False
        Me.cmdProximoTipoDesl.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoTipoDesl.UseVisualStyleBackColor = False
        '
        'cmdTipoDeslAnterior
        '
        Me.cmdTipoDeslAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdTipoDeslAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTipoDeslAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTipoDeslAnterior.Image = CType(resources.GetObject("cmdTipoDeslAnterior.Image"), System.Drawing.Image)
        Me.cmdTipoDeslAnterior.Location = New System.Drawing.Point(156, 39)
        Me.cmdTipoDeslAnterior.Name = "cmdTipoDeslAnterior"
        Me.cmdTipoDeslAnterior.Picture = CType(resources.GetObject("cmdTipoDeslAnterior.Picture"), System.Drawing.Image)
        Me.cmdTipoDeslAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdTipoDeslAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdTipoDeslAnterior.TabIndex = 32
        Me.cmdTipoDeslAnterior.TabStop = False
        Me.cmdTipoDeslAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdTipoDeslAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroTipoDesl
        '
        Me.cmdPrimeiroTipoDesl.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroTipoDesl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroTipoDesl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroTipoDesl.Image = CType(resources.GetObject("cmdPrimeiroTipoDesl.Image"), System.Drawing.Image)
        Me.cmdPrimeiroTipoDesl.Location = New System.Drawing.Point(139, 39)
        Me.cmdPrimeiroTipoDesl.Name = "cmdPrimeiroTipoDesl"
        Me.cmdPrimeiroTipoDesl.Picture = CType(resources.GetObject("cmdPrimeiroTipoDesl.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroTipoDesl.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroTipoDesl.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroTipoDesl.TabIndex = 5
        Me.cmdPrimeiroTipoDesl.TabStop = False
        Me.cmdPrimeiroTipoDesl.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroTipoDesl.UseVisualStyleBackColor = False
        '
        'cmdUltimoTipoDesl
        '
        Me.cmdUltimoTipoDesl.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoTipoDesl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoTipoDesl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoTipoDesl.Image = CType(resources.GetObject("cmdUltimoTipoDesl.Image"), System.Drawing.Image)
        Me.cmdUltimoTipoDesl.Location = New System.Drawing.Point(190, 39)
        Me.cmdUltimoTipoDesl.Name = "cmdUltimoTipoDesl"
        Me.cmdUltimoTipoDesl.Picture = CType(resources.GetObject("cmdUltimoTipoDesl.Picture"), System.Drawing.Image)
        Me.cmdUltimoTipoDesl.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoTipoDesl.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoTipoDesl.TabIndex = 34
        Me.cmdUltimoTipoDesl.TabStop = False
        Me.cmdUltimoTipoDesl.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoTipoDesl.UseVisualStyleBackColor = False
        '
        'mskCdDesligamento
        '
        Me.mskCdDesligamento.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdDesligamento.Caption = "Código:"
        Me.mskCdDesligamento.ConsiderNullAsZero = False
        Me.mskCdDesligamento.DataType = SUControls.SUMaskDataType.Mumber
        Me.mskCdDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdDesligamento.HelpButton = True
        Me.mskCdDesligamento.KeyPreview = True
        Me.mskCdDesligamento.Location = New System.Drawing.Point(53, 39)
        Me.mskCdDesligamento.Mask = "##"
        Me.mskCdDesligamento.Name = "mskCdDesligamento"
        Me.mskCdDesligamento.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskCdDesligamento.Size = New System.Drawing.Size(86, 20)
        Me.mskCdDesligamento.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton9.AccessKey = "E"
        SuButtonBarButton9.CausesValidation = False
        SuButtonBarButton9.Default = True
        SuButtonBarButton9.Enabled = False
        SuButtonBarButton9.Text = "Exclui"
        SuButtonBarButton10.AccessKey = "I"
        SuButtonBarButton10.Default = True
        SuButtonBarButton10.Text = "Imprime"
        SuButtonBarButton11.AccessKey = "L"
        SuButtonBarButton11.CausesValidation = False
        SuButtonBarButton11.Default = True
        SuButtonBarButton11.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton10)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton11)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(806, 39)
        Me.sbbButtonBar.TabIndex = 35
        '
        'txtdsDesligamento
        '
        Me.txtdsDesligamento.Caption = "Descrição:"
        Me.txtdsDesligamento.ConsiderNullAsZero = False
        Me.txtdsDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsDesligamento.KeyPreview = True
        Me.txtdsDesligamento.Location = New System.Drawing.Point(37, 61)
        Me.txtdsDesligamento.MaxLength = 50
        Me.txtdsDesligamento.Name = "txtdsDesligamento"
        Me.txtdsDesligamento.Size = New System.Drawing.Size(416, 20)
        Me.txtdsDesligamento.TabIndex = 1
        '
        'mskMotivoDesligamento
        '
        Me.mskMotivoDesligamento.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskMotivoDesligamento.Caption = "Motivo do Desligamento para o eSocial:"
        Me.mskMotivoDesligamento.ConsiderNullAsZero = False
        Me.mskMotivoDesligamento.DataType = SUControls.SUMaskDataType.Mumber
        Me.mskMotivoDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMotivoDesligamento.HelpButton = True
        Me.mskMotivoDesligamento.KeyPreview = True
        Me.mskMotivoDesligamento.Location = New System.Drawing.Point(60, 107)
        Me.mskMotivoDesligamento.Mask = "####"
        Me.mskMotivoDesligamento.Name = "mskMotivoDesligamento"
        Me.mskMotivoDesligamento.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskMotivoDesligamento.Size = New System.Drawing.Size(241, 20)
        Me.mskMotivoDesligamento.TabIndex = 4
        '
        'txtDsMotivoDesligamento
        '
        Me.txtDsMotivoDesligamento.BackColor = System.Drawing.SystemColors.Control
        Me.txtDsMotivoDesligamento.BorderStyle = SUControls.SUMaskBorderStyle.None
        Me.txtDsMotivoDesligamento.ConsiderNullAsZero = False
        Me.txtDsMotivoDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsMotivoDesligamento.KeyPreview = True
        Me.txtDsMotivoDesligamento.Location = New System.Drawing.Point(312, 112)
        Me.txtDsMotivoDesligamento.Locked6 = True
        Me.txtDsMotivoDesligamento.MaxLength = 32767
        Me.txtDsMotivoDesligamento.MultiLine = True
        Me.txtDsMotivoDesligamento.Name = "txtDsMotivoDesligamento"
        Me.txtDsMotivoDesligamento.Size = New System.Drawing.Size(485, 29)
        Me.txtDsMotivoDesligamento.TabIndex = 100
        Me.txtDsMotivoDesligamento.TabStop = False
        '
        'frmTipoDesligamento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(806, 464)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.fraAvisoPrevio)
        Me.Controls.Add(Me.mskcdCAGED)
        Me.Controls.Add(Me.mskCdRais)
        Me.Controls.Add(Me.cmdProximoTipoDesl)
        Me.Controls.Add(Me.cmdTipoDeslAnterior)
        Me.Controls.Add(Me.cmdPrimeiroTipoDesl)
        Me.Controls.Add(Me.cmdUltimoTipoDesl)
        Me.Controls.Add(Me.mskCdDesligamento)
        Me.Controls.Add(Me.txtdsDesligamento)
        Me.Controls.Add(Me.mskMotivoDesligamento)
        Me.Controls.Add(Me.txtDsMotivoDesligamento)
        Me.HelpContextID = 99034
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(123, 181)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoDesligamento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo de Desligamento"
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.SSTab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab.ResumeLayout(False)
        Me.SSTab_TabPage0.ResumeLayout(False)
        Me.SSTab_TabPage1.ResumeLayout(False)
        Me.fraFeriasVencidas.ResumeLayout(False)
        CType(Me.mskpcFerias_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskpcFerias_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoMedia_002, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab_TabPage2.ResumeLayout(False)
        Me.fraFeriasProporcionais.ResumeLayout(False)
        CType(Me.mskcdTipoMedia_003, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskpcFerias_002, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskpcFerias_003, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab_TabPage3.ResumeLayout(False)
        Me.fra13Salario.ResumeLayout(False)
        CType(Me.mskcdTipoMedia_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab_TabPage4.ResumeLayout(False)
        CType(Me.mskpcFGTSMulta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtCdMovimentacaoFgts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskpcMultaAtraso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdSaqueFGTS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab_TabPage5.ResumeLayout(False)
        Me.fra14Salario.ResumeLayout(False)
        CType(Me.mskcdTipoMedia_004, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlMesesMinimo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlMesesMaximo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAvisoPrevio.ResumeLayout(False)
        CType(Me.msknrDiasAvisoPrevio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTipoMedias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCAGED, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdRais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdDesligamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsDesligamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMotivoDesligamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsMotivoDesligamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents SSTab As SUControls.SUTab
    Public WithEvents SSTab_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents chkinSaldoSalarioAnalitico As SUControls.SUCheckBox
    Public WithEvents chkinSaldoSalario As SUControls.SUCheckBox
    Public WithEvents SSTab_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents fraFeriasVencidas As SUControls.SUFrame
    Public WithEvents mskpcFerias_001 As SUControls.SUMask
    Public WithEvents mskpcFerias_000 As SUControls.SUMask
    Public WithEvents mskcdTipoMedia_002 As SUControls.SUMask
    Public WithEvents chkinFeriasVencidas As SUControls.SUCheckBox
    Public WithEvents SSTab_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents fraFeriasProporcionais As SUControls.SUFrame
    Public WithEvents mskcdTipoMedia_003 As SUControls.SUMask
    Public WithEvents mskpcFerias_002 As SUControls.SUMask
    Public WithEvents mskpcFerias_003 As SUControls.SUMask
    Public WithEvents Label1_013 As SUControls.SULabel
    Public WithEvents Label1_014 As SUControls.SULabel
    Public WithEvents chkinFeriasProporcionais As SUControls.SUCheckBox
    Public WithEvents SSTab_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents fra13Salario As SUControls.SUFrame
    Public WithEvents mskcdTipoMedia_001 As SUControls.SUMask
    Public WithEvents chkin13Salario As SUControls.SUCheckBox
    Public WithEvents SSTab_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents mskpcFGTSMulta As SUControls.SUMask
    Public WithEvents TxtCdMovimentacaoFgts As SUControls.SUMask
    Public WithEvents mskpcMultaAtraso As SUControls.SUMask
    Public WithEvents txtcdSaqueFGTS As SUControls.SUMask
    Public WithEvents SSTab_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents fra14Salario As SUControls.SUFrame
    Public WithEvents mskcdTipoMedia_004 As SUControls.SUMask
    Public WithEvents chkin14Salario As SUControls.SUCheckBox
    Public WithEvents cmdProximoIntervalo As SUControls.SUFocusButton
    Public WithEvents cmdIntervaloAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroIntervalo As SUControls.SUFocusButton
    Public WithEvents cmdUltimoIntervalo As SUControls.SUFocusButton
    Public WithEvents mskvlMesesMinimo As SUControls.SUMask
    Public WithEvents mskvlMesesMaximo As SUControls.SUMask
    Public WithEvents Label1_008 As SUControls.SULabel
    Public WithEvents fraAvisoPrevio As SUControls.SUFrame
    Public WithEvents chkinRecolheGrfp As SUControls.SUCheckBox
    Public WithEvents chkinAvisoPrevio As SUControls.SUCheckBox
    Public WithEvents msknrDiasAvisoPrevio As SUControls.SUMask
    Public WithEvents mskTipoMedias As SUControls.SUMask
    Public WithEvents mskcdCAGED As SUControls.SUMask
    Public WithEvents mskCdRais As SUControls.SUMask
    Public WithEvents cmdProximoTipoDesl As SUControls.SUFocusButton
    Public WithEvents cmdTipoDeslAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroTipoDesl As SUControls.SUFocusButton
    Public WithEvents cmdUltimoTipoDesl As SUControls.SUFocusButton
    Public WithEvents mskCdDesligamento As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsDesligamento As SUControls.SUMask
    Public WithEvents mskMotivoDesligamento As SUControls.SUMask
    Public WithEvents txtDsMotivoDesligamento As SUControls.SUMask
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist4 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist3 As SUControls.SUTabAssist
    Private glfControlador As clrTipoDesligamento
    Public ReadOnly Property Controlador() As clrTipoDesligamento Implements SULibrary.ISUFormControlado(Of clrTipoDesligamento).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = Me.CriaAssociaControlador
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrTipoDesligamento Implements SULibrary.ISUFormControlado(Of clrTipoDesligamento).CriaAssociaControlador
        Return New clrTipoDesligamento(Me) With {.SSTab = SSTab, .chkin13Salario = chkin13Salario, .fra13Salario = fra13Salario, .mskcdTipoMedia_001 = mskcdTipoMedia_001, .chkinFeriasVencidas = chkinFeriasVencidas, .fraFeriasVencidas = fraFeriasVencidas, .mskcdTipoMedia_002 = mskcdTipoMedia_002, .mskpcFerias_000 = mskpcFerias_000, .mskpcFerias_001 = mskpcFerias_001, .chkinFeriasProporcionais = chkinFeriasProporcionais, .fraFeriasProporcionais = fraFeriasProporcionais, .mskcdTipoMedia_003 = mskcdTipoMedia_003, .mskpcFerias_002 = mskpcFerias_002, .mskpcFerias_003 = mskpcFerias_003, .chkin14Salario = chkin14Salario, .fra14Salario = fra14Salario, .mskcdTipoMedia_004 = mskcdTipoMedia_004, .sbbButtonBar = sbbButtonBar, .chkinAvisoPrevio = chkinAvisoPrevio, .chkinRecolheGrfp = chkinRecolheGrfp, .chkinSaldoSalario = chkinSaldoSalario, .chkinSaldoSalarioAnalitico = chkinSaldoSalarioAnalitico, .mskTipoMedias = mskTipoMedias, .mskMotivoDesligamento = mskMotivoDesligamento, .txtDsMotivoDesligamento = txtDsMotivoDesligamento, .mskvlMesesMaximo = mskvlMesesMaximo, .mskCdDesligamento = mskCdDesligamento, .mskvlMesesMinimo = mskvlMesesMinimo, .txtdsDesligamento = txtdsDesligamento, .mskpcFGTSMulta = mskpcFGTSMulta, .mskCdRais = mskCdRais, .msknrDiasAvisoPrevio = msknrDiasAvisoPrevio, .mskpcMultaAtraso = mskpcMultaAtraso, .mskcdCAGED = mskcdCAGED, .TxtCdMovimentacaoFgts = TxtCdMovimentacaoFgts, .txtcdSaqueFGTS = txtcdSaqueFGTS, .cmdIntervaloAnterior = cmdIntervaloAnterior, .cmdPrimeiroIntervalo = cmdPrimeiroIntervalo, .cmdPrimeiroTipoDesl = cmdPrimeiroTipoDesl, .cmdProximoIntervalo = cmdProximoIntervalo, .cmdProximoTipoDesl = cmdProximoTipoDesl, .cmdTipoDeslAnterior = cmdTipoDeslAnterior, .cmdUltimoIntervalo = cmdUltimoIntervalo, .cmdUltimoTipoDesl = cmdUltimoTipoDesl}
    End Function
End Class

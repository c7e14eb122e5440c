<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOperadoraConvenioSaude2
    Inherits frmBase

    'Descarte de objetos do formulário, além dos objetos gerenciados
    'sobrescreva o dispose para descarte dos objetos não gerenciáveis
    'pela coletor de lixo automático e inclua aqui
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

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.SSTab1 = New SUControls.SUTab()
        Me.SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.Pagina1 = New SUControls.SUPictureBox()
        Me.fraDefValPlano = New SUControls.SUFrame()
        Me.mskDiaRecisaoDescontoMensalidade = New SUControls.SUMask()
        Me.chkDescontoIntegralMensalidadeData = New SUControls.SUCheckBox()
        Me.chkDescontarMensalidadeRecisao = New SUControls.SUCheckBox()
        Me.optMensPerc = New SUControls.SUOptionButton()
        Me.optMensValor = New SUControls.SUOptionButton()
        Me.fraMensPerc = New SUControls.SUFrame()
        Me.chkAdiConjuge = New SUControls.SUCheckBox()
        Me.chkLimMens = New SUControls.SUCheckBox()
        Me.fraVerba = New SUControls.SUFrame()
        Me.mskcdVerbaBaseEmpresa = New SUControls.SUMask()
        Me.mskcdVerbaBaseFuncionario = New SUControls.SUMask()
        Me.mskcdVerbaBaseFaixaPart = New SUControls.SUMask()
        Me.mskcdVerbaInscricaoFunc = New SUControls.SUMask()
        Me.SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.Pagina2 = New SUControls.SUPictureBox()
        Me.fraPlano = New SUControls.SUFrame()
        Me.trgPlanoSaude = New SUControls.SUGrid()
        Me.TrueGrid1 = New SUControls.SUGrid()
        Me.mskPlanoBaseEmp = New SUControls.SUMask()
        Me.fraPartEmpresa = New SUControls.SUFrame()
        Me.ocxFocuslessButton1 = New SUControls.SUFocuslessButton()
        Me.chkDefPartSeqFaSal = New SUControls.SUCheckBox()
        Me.chkDeAteNumDep = New SUControls.SUCheckBox()
        Me.trgPartEmpresa = New SUControls.SUGrid()
        Me.Label1 = New SUControls.SULabel()
        Me.Pagina3 = New SUControls.SUPictureBox()
        Me.fraPlanoPerc = New SUControls.SUFrame()
        Me.trgPlanoSaudePerc = New SUControls.SUGrid()
        Me.msknrANS = New SUControls.SUMask()
        Me.mskcdOperadora = New SUControls.SUMask()
        Me.msknrCNPJ = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskdsOperadora = New SUControls.SUMask()
        Me.mskdtMesAno = New SUControls.SUMask()
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me.SSTab1_TabPage0.SuspendLayout()
        CType(Me.Pagina1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pagina1.SuspendLayout()
        Me.fraDefValPlano.SuspendLayout()
        CType(Me.mskDiaRecisaoDescontoMensalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraMensPerc.SuspendLayout()
        Me.fraVerba.SuspendLayout()
        CType(Me.mskcdVerbaBaseEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaBaseFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaBaseFaixaPart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaInscricaoFunc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1_TabPage1.SuspendLayout()
        CType(Me.Pagina2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pagina2.SuspendLayout()
        Me.fraPlano.SuspendLayout()
        CType(Me.trgPlanoSaude, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrueGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPlanoBaseEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPartEmpresa.SuspendLayout()
        CType(Me.trgPartEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pagina3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pagina3.SuspendLayout()
        Me.fraPlanoPerc.SuspendLayout()
        CType(Me.trgPlanoSaudePerc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrANS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOperadora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrCNPJ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsOperadora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesAno, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me.SSTab1_TabPage1)
        Me.SSTab1.Enabled = False
        Me.SSTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab1.Location = New System.Drawing.Point(8, 89)
        Me.SSTab1.Multiline = True
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.ShowToolTips = True
        Me.SSTab1.Size = New System.Drawing.Size(784, 386)
        Me.SSTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab1.Tab = 0
        Me.SSTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab1.TabIndex = 21
        Me.SSTab1.TabMaxWidth = 0.0!
        Me.SSTab1.TabStop = False
        '
        'SSTab1_TabPage0
        '
        Me.SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage0.Controls.Add(Me.Pagina1)
        Me.SSTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage0.Name = "SSTab1_TabPage0"
        Me.SSTab1_TabPage0.Size = New System.Drawing.Size(776, 358)
        Me.SSTab1_TabPage0.TabIndex = 0
        Me.SSTab1_TabPage0.Text = "Definições Gerais"
        '
        'Pagina1
        '
        Me.Pagina1.BackColor = System.Drawing.SystemColors.Control
        Me.Pagina1.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.Pagina1.Controls.Add(Me.fraDefValPlano)
        Me.Pagina1.Controls.Add(Me.fraVerba)
        Me.Pagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina1.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina1.Location = New System.Drawing.Point(11, 18)
        Me.Pagina1.Name = "Pagina1"
        Me.Pagina1.Size = New System.Drawing.Size(761, 286)
        Me.Pagina1.TabIndex = 22
        Me.Pagina1.TabStop = False
        '
        'fraDefValPlano
        '
        Me.fraDefValPlano.BackColor = System.Drawing.SystemColors.Control
        Me.fraDefValPlano.Controls.Add(Me.mskDiaRecisaoDescontoMensalidade)
        Me.fraDefValPlano.Controls.Add(Me.chkDescontoIntegralMensalidadeData)
        Me.fraDefValPlano.Controls.Add(Me.chkDescontarMensalidadeRecisao)
        Me.fraDefValPlano.Controls.Add(Me.optMensPerc)
        Me.fraDefValPlano.Controls.Add(Me.optMensValor)
        Me.fraDefValPlano.Controls.Add(Me.fraMensPerc)
        Me.fraDefValPlano.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDefValPlano.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDefValPlano.HelpContextID = 603000
        Me.fraDefValPlano.Location = New System.Drawing.Point(17, 13)
        Me.fraDefValPlano.Name = "fraDefValPlano"
        Me.fraDefValPlano.Size = New System.Drawing.Size(729, 126)
        Me.fraDefValPlano.TabIndex = 5
        Me.fraDefValPlano.TabStop = False
        Me.fraDefValPlano.Text = "Definições dos Valores dos Planos"
        '
        'mskDiaRecisaoDescontoMensalidade
        '
        Me.mskDiaRecisaoDescontoMensalidade.ConsiderNullAsZero = False
        Me.mskDiaRecisaoDescontoMensalidade.DataType = SUControls.SUMaskDataType.ByteData
        Me.mskDiaRecisaoDescontoMensalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDiaRecisaoDescontoMensalidade.KeyPreview = True
        Me.mskDiaRecisaoDescontoMensalidade.Location = New System.Drawing.Point(612, 42)
        Me.mskDiaRecisaoDescontoMensalidade.Mask = "##"
        Me.mskDiaRecisaoDescontoMensalidade.Name = "mskDiaRecisaoDescontoMensalidade"
        Me.mskDiaRecisaoDescontoMensalidade.Size = New System.Drawing.Size(21, 20)
        Me.mskDiaRecisaoDescontoMensalidade.TabIndex = 34
        '
        'chkDescontoIntegralMensalidadeData
        '
        Me.chkDescontoIntegralMensalidadeData.BackColor = System.Drawing.SystemColors.Control
        Me.chkDescontoIntegralMensalidadeData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDescontoIntegralMensalidadeData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDescontoIntegralMensalidadeData.Location = New System.Drawing.Point(404, 24)
        Me.chkDescontoIntegralMensalidadeData.Name = "chkDescontoIntegralMensalidadeData"
        Me.chkDescontoIntegralMensalidadeData.Size = New System.Drawing.Size(319, 37)
        Me.chkDescontoIntegralMensalidadeData.TabIndex = 33
        Me.chkDescontoIntegralMensalidadeData.Text = "Desconto Integral da Mensalidade (Funcionário + Empresa) para Rescisão com Data a " & _
    "partir do dia"
        Me.chkDescontoIntegralMensalidadeData.UseVisualStyleBackColor = False
        '
        'chkDescontarMensalidadeRecisao
        '
        Me.chkDescontarMensalidadeRecisao.BackColor = System.Drawing.SystemColors.Control
        Me.chkDescontarMensalidadeRecisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDescontarMensalidadeRecisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDescontarMensalidadeRecisao.Location = New System.Drawing.Point(405, 8)
        Me.chkDescontarMensalidadeRecisao.Name = "chkDescontarMensalidadeRecisao"
        Me.chkDescontarMensalidadeRecisao.Size = New System.Drawing.Size(287, 18)
        Me.chkDescontarMensalidadeRecisao.TabIndex = 32
        Me.chkDescontarMensalidadeRecisao.Text = "Descontar Mensalidade na Rescisão"
        Me.chkDescontarMensalidadeRecisao.UseVisualStyleBackColor = False
        '
        'optMensPerc
        '
        Me.optMensPerc.BackColor = System.Drawing.SystemColors.Control
        Me.optMensPerc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMensPerc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMensPerc.HelpContextID = 603000
        Me.optMensPerc.Location = New System.Drawing.Point(26, 47)
        Me.optMensPerc.Name = "optMensPerc"
        Me.optMensPerc.Size = New System.Drawing.Size(307, 19)
        Me.optMensPerc.TabIndex = 6
        Me.optMensPerc.TabStop = True
        Me.optMensPerc.Text = "Mensalidade pela Aplicação de &% sobre a Verba Base"
        Me.optMensPerc.UseVisualStyleBackColor = False
        '
        'optMensValor
        '
        Me.optMensValor.BackColor = System.Drawing.SystemColors.Control
        Me.optMensValor.Checked = True
        Me.optMensValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMensValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMensValor.HelpContextID = 603000
        Me.optMensValor.Location = New System.Drawing.Point(25, 24)
        Me.optMensValor.Name = "optMensValor"
        Me.optMensValor.Size = New System.Drawing.Size(181, 18)
        Me.optMensValor.TabIndex = 5
        Me.optMensValor.TabStop = True
        Me.optMensValor.Text = "Mensalidade em Valor (&R$)"
        Me.optMensValor.UseVisualStyleBackColor = False
        '
        'fraMensPerc
        '
        Me.fraMensPerc.BackColor = System.Drawing.SystemColors.Control
        Me.fraMensPerc.Controls.Add(Me.chkAdiConjuge)
        Me.fraMensPerc.Controls.Add(Me.chkLimMens)
        Me.fraMensPerc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMensPerc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMensPerc.HelpContextID = 603000
        Me.fraMensPerc.Location = New System.Drawing.Point(52, 69)
        Me.fraMensPerc.Name = "fraMensPerc"
        Me.fraMensPerc.Size = New System.Drawing.Size(517, 40)
        Me.fraMensPerc.TabIndex = 7
        Me.fraMensPerc.TabStop = False
        Me.fraMensPerc.Text = "Adicionais"
        Me.fraMensPerc.Visible = False
        '
        'chkAdiConjuge
        '
        Me.chkAdiConjuge.BackColor = System.Drawing.SystemColors.Control
        Me.chkAdiConjuge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAdiConjuge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAdiConjuge.HelpContextID = 603000
        Me.chkAdiConjuge.Location = New System.Drawing.Point(12, 17)
        Me.chkAdiConjuge.Name = "chkAdiConjuge"
        Me.chkAdiConjuge.Size = New System.Drawing.Size(209, 18)
        Me.chkAdiConjuge.TabIndex = 7
        Me.chkAdiConjuge.Text = "Adicional em % para o &Cônjuge"
        Me.chkAdiConjuge.UseVisualStyleBackColor = False
        '
        'chkLimMens
        '
        Me.chkLimMens.BackColor = System.Drawing.SystemColors.Control
        Me.chkLimMens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLimMens.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLimMens.HelpContextID = 603000
        Me.chkLimMens.Location = New System.Drawing.Point(227, 17)
        Me.chkLimMens.Name = "chkLimMens"
        Me.chkLimMens.Size = New System.Drawing.Size(237, 18)
        Me.chkLimMens.TabIndex = 8
        Me.chkLimMens.Text = "Define valores limites para a &mensalidade"
        Me.chkLimMens.UseVisualStyleBackColor = False
        '
        'fraVerba
        '
        Me.fraVerba.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerba.Controls.Add(Me.mskcdVerbaBaseEmpresa)
        Me.fraVerba.Controls.Add(Me.mskcdVerbaBaseFuncionario)
        Me.fraVerba.Controls.Add(Me.mskcdVerbaBaseFaixaPart)
        Me.fraVerba.Controls.Add(Me.mskcdVerbaInscricaoFunc)
        Me.fraVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerba.HelpContextID = 603000
        Me.fraVerba.Location = New System.Drawing.Point(11, 149)
        Me.fraVerba.Name = "fraVerba"
        Me.fraVerba.Size = New System.Drawing.Size(733, 119)
        Me.fraVerba.TabIndex = 9
        Me.fraVerba.TabStop = False
        Me.fraVerba.Text = "Instalação das Verbas da Ficha Financeira"
        '
        'mskcdVerbaBaseEmpresa
        '
        Me.mskcdVerbaBaseEmpresa.Alignment = SUControls.SUMaskAlignment.Middle
        Me.mskcdVerbaBaseEmpresa.Caption = "Verba Base para a Mensalidade do Plano:"
        Me.mskcdVerbaBaseEmpresa.ConsiderNullAsZero = False
        Me.mskcdVerbaBaseEmpresa.DataType = SUControls.SUMaskDataType.ByteData
        Me.mskcdVerbaBaseEmpresa.DescriptionLength = 35
        Me.mskcdVerbaBaseEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaBaseEmpresa.HelpButton = True
        Me.mskcdVerbaBaseEmpresa.HelpContextID = 603000
        Me.mskcdVerbaBaseEmpresa.KeyPreview = True
        Me.mskcdVerbaBaseEmpresa.Location = New System.Drawing.Point(72, 20)
        Me.mskcdVerbaBaseEmpresa.Mask = "0000"
        Me.mskcdVerbaBaseEmpresa.Name = "mskcdVerbaBaseEmpresa"
        Me.mskcdVerbaBaseEmpresa.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdVerbaBaseEmpresa.Size = New System.Drawing.Size(653, 20)
        Me.mskcdVerbaBaseEmpresa.TabIndex = 9
        Me.mskcdVerbaBaseEmpresa.Visible = False
        '
        'mskcdVerbaBaseFuncionario
        '
        Me.mskcdVerbaBaseFuncionario.Alignment = SUControls.SUMaskAlignment.Middle
        Me.mskcdVerbaBaseFuncionario.Caption = "Verba do Valor da Mensalidade do Funcionário:"
        Me.mskcdVerbaBaseFuncionario.ConsiderNullAsZero = False
        Me.mskcdVerbaBaseFuncionario.DataType = SUControls.SUMaskDataType.ByteData
        Me.mskcdVerbaBaseFuncionario.DescriptionLength = 35
        Me.mskcdVerbaBaseFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaBaseFuncionario.HelpButton = True
        Me.mskcdVerbaBaseFuncionario.HelpContextID = 603000
        Me.mskcdVerbaBaseFuncionario.KeyPreview = True
        Me.mskcdVerbaBaseFuncionario.Location = New System.Drawing.Point(48, 44)
        Me.mskcdVerbaBaseFuncionario.Mask = "0000"
        Me.mskcdVerbaBaseFuncionario.Name = "mskcdVerbaBaseFuncionario"
        Me.mskcdVerbaBaseFuncionario.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdVerbaBaseFuncionario.Size = New System.Drawing.Size(677, 20)
        Me.mskcdVerbaBaseFuncionario.TabIndex = 10
        '
        'mskcdVerbaBaseFaixaPart
        '
        Me.mskcdVerbaBaseFaixaPart.Alignment = SUControls.SUMaskAlignment.Middle
        Me.mskcdVerbaBaseFaixaPart.Caption = "Verba do Valor da Faixa de Participação da Empresa:"
        Me.mskcdVerbaBaseFaixaPart.ConsiderNullAsZero = False
        Me.mskcdVerbaBaseFaixaPart.DataType = SUControls.SUMaskDataType.ByteData
        Me.mskcdVerbaBaseFaixaPart.DescriptionLength = 35
        Me.mskcdVerbaBaseFaixaPart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaBaseFaixaPart.HelpButton = True
        Me.mskcdVerbaBaseFaixaPart.HelpContextID = 603000
        Me.mskcdVerbaBaseFaixaPart.KeyPreview = True
        Me.mskcdVerbaBaseFaixaPart.Location = New System.Drawing.Point(20, 67)
        Me.mskcdVerbaBaseFaixaPart.Mask = "0000"
        Me.mskcdVerbaBaseFaixaPart.Name = "mskcdVerbaBaseFaixaPart"
        Me.mskcdVerbaBaseFaixaPart.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdVerbaBaseFaixaPart.Size = New System.Drawing.Size(705, 20)
        Me.mskcdVerbaBaseFaixaPart.TabIndex = 11
        '
        'mskcdVerbaInscricaoFunc
        '
        Me.mskcdVerbaInscricaoFunc.Alignment = SUControls.SUMaskAlignment.Middle
        Me.mskcdVerbaInscricaoFunc.Caption = "Verba do Valor da Inclusão do Funcionário:"
        Me.mskcdVerbaInscricaoFunc.ConsiderNullAsZero = False
        Me.mskcdVerbaInscricaoFunc.DataType = SUControls.SUMaskDataType.ByteData
        Me.mskcdVerbaInscricaoFunc.DescriptionLength = 35
        Me.mskcdVerbaInscricaoFunc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaInscricaoFunc.HelpButton = True
        Me.mskcdVerbaInscricaoFunc.HelpContextID = 603000
        Me.mskcdVerbaInscricaoFunc.KeyPreview = True
        Me.mskcdVerbaInscricaoFunc.Location = New System.Drawing.Point(68, 91)
        Me.mskcdVerbaInscricaoFunc.Mask = "0000"
        Me.mskcdVerbaInscricaoFunc.Name = "mskcdVerbaInscricaoFunc"
        Me.mskcdVerbaInscricaoFunc.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdVerbaInscricaoFunc.Size = New System.Drawing.Size(657, 20)
        Me.mskcdVerbaInscricaoFunc.TabIndex = 12
        '
        'SSTab1_TabPage1
        '
        Me.SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage1.Controls.Add(Me.Pagina2)
        Me.SSTab1_TabPage1.Controls.Add(Me.Pagina3)
        Me.SSTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage1.Name = "SSTab1_TabPage1"
        Me.SSTab1_TabPage1.Size = New System.Drawing.Size(776, 358)
        Me.SSTab1_TabPage1.TabIndex = 1
        Me.SSTab1_TabPage1.Text = "Definições dos Planos de Saúde"
        '
        'Pagina2
        '
        Me.Pagina2.BackColor = System.Drawing.SystemColors.Control
        Me.Pagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.Pagina2.Controls.Add(Me.fraPlano)
        Me.Pagina2.Controls.Add(Me.mskPlanoBaseEmp)
        Me.Pagina2.Controls.Add(Me.fraPartEmpresa)
        Me.Pagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina2.Location = New System.Drawing.Point(4, 12)
        Me.Pagina2.Name = "Pagina2"
        Me.Pagina2.Size = New System.Drawing.Size(752, 333)
        Me.Pagina2.TabIndex = 15
        '
        'fraPlano
        '
        Me.fraPlano.BackColor = System.Drawing.SystemColors.Control
        Me.fraPlano.Controls.Add(Me.trgPlanoSaude)
        Me.fraPlano.Controls.Add(Me.TrueGrid1)
        Me.fraPlano.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPlano.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPlano.HelpContextID = 603000
        Me.fraPlano.Location = New System.Drawing.Point(3, 11)
        Me.fraPlano.Name = "fraPlano"
        Me.fraPlano.Size = New System.Drawing.Size(745, 145)
        Me.fraPlano.TabIndex = 13
        Me.fraPlano.TabStop = False
        Me.fraPlano.Text = "Plano de Saúde"
        '
        'trgPlanoSaude
        '
        Me.trgPlanoSaude.AutoRedraw = True
        Me.trgPlanoSaude.Editable = True
        Me.trgPlanoSaude.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VBFSSolid
        Me.trgPlanoSaude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPlanoSaude.HelpContextID = 603000
        Me.trgPlanoSaude.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Código"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn1.HelpButton = True
        SUGridColumn1.HelpContextID = 603000
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "###"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn1.ValidateWithClick = True
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 7
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.taLeftMiddle
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.taLeftMiddle
        SUGridColumn2.HelpContextID = 603000
        SUGridColumn2.Length = 40
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 30
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Inclusão"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn3.HelpContextID = 603000
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "#####0.00"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "SOS"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn4.HelpContextID = 603000
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "#####0.00"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Participação da Empresa"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.taLeftMiddle
        SUGridColumn5.HelpButton = True
        SUGridColumn5.HelpContextID = 603000
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "#"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridVListItem1.Data = "0"
        SUGridVListItem1.Text = "Não"
        SUGridVListItem2.Data = "-1"
        SUGridVListItem2.Text = "Sim"
        SUGridColumn5.VList.Add(SUGridVListItem1)
        SUGridColumn5.VList.Add(SUGridVListItem2)
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListStyle = 17
        SUGridColumn5.VListTranslate = True
        SUGridColumn5.VListType = SUControls.SUGridVListType.vbUseData
        SUGridColumn5.Width = 20
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn6.Editable = True
        SUGridColumn6.Header = "Progressão Automática de Faixa Etária "
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.taLeftMiddle
        SUGridColumn6.HelpButton = True
        SUGridColumn6.HelpContextID = 603000
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = "#"
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridVListItem3.Data = "0"
        SUGridVListItem3.Text = "Não"
        SUGridVListItem4.Data = "-1"
        SUGridVListItem4.Text = "Sim"
        SUGridColumn6.VList.Add(SUGridVListItem3)
        SUGridColumn6.VList.Add(SUGridVListItem4)
        SUGridColumn6.VListDefault = 1
        SUGridColumn6.VListStyle = 17
        SUGridColumn6.VListTranslate = True
        SUGridColumn6.VListType = SUControls.SUGridVListType.vbUseData
        SUGridColumn6.Width = 38
        SUGridColumn6.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        Me.trgPlanoSaude.Layouts.Add(SUGridLayout1)
        Me.trgPlanoSaude.LineInsertType = SUControls.SUGridLineInsertType.vbViewElastic
        Me.trgPlanoSaude.Location = New System.Drawing.Point(8, 13)
        Me.trgPlanoSaude.Name = "trgPlanoSaude"
        Me.trgPlanoSaude.RemoveEmptyRowOnExit = True
        Me.trgPlanoSaude.Size = New System.Drawing.Size(391, 124)
        Me.trgPlanoSaude.TabIndex = 13
        '
        'TrueGrid1
        '
        Me.TrueGrid1.AutoRedraw = True
        Me.TrueGrid1.Editable = True
        Me.TrueGrid1.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VBFSSolid
        Me.TrueGrid1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrueGrid1.HelpContextID = 603000
        Me.TrueGrid1.KeyPreview = True
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn7.Header = "Faixa Etária De"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn7.HelpContextID = 603000
        SUGridColumn7.Length = 0
        SUGridColumn7.Mask = "#0"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 13
        SUGridColumn7.ZeroIsValid = True
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn8.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn8.Editable = True
        SUGridColumn8.Header = "Faixa Etária Até"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn8.HelpContextID = 603000
        SUGridColumn8.Length = 0
        SUGridColumn8.Mask = "#0"
        SUGridColumn8.Required = True
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 13
        SUGridColumn8.ZeroIsValid = True
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn9.Editable = True
        SUGridColumn9.Header = "Mensalidade"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn9.HelpContextID = 603000
        SUGridColumn9.Length = 0
        SUGridColumn9.Mask = "#####0.00"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 11
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn10.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn10.Editable = True
        SUGridColumn10.Header = "Percentual do INSS"
        SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn10.HelpContextID = 603000
        SUGridColumn10.Length = 0
        SUGridColumn10.Mask = "##0.00"
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn7)
        SUGridLayout2.Columns.Add(SUGridColumn8)
        SUGridLayout2.Columns.Add(SUGridColumn9)
        SUGridLayout2.Columns.Add(SUGridColumn10)
        Me.TrueGrid1.Layouts.Add(SUGridLayout2)
        Me.TrueGrid1.LineInsertType = SUControls.SUGridLineInsertType.vbViewElastic
        Me.TrueGrid1.Location = New System.Drawing.Point(398, 13)
        Me.TrueGrid1.Name = "TrueGrid1"
        Me.TrueGrid1.RemoveEmptyRowOnExit = True
        Me.TrueGrid1.Size = New System.Drawing.Size(343, 124)
        Me.TrueGrid1.TabIndex = 14
        '
        'mskPlanoBaseEmp
        '
        Me.mskPlanoBaseEmp.Alignment = SUControls.SUMaskAlignment.Middle
        Me.mskPlanoBaseEmp.Caption = "Plano de Saúde:"
        Me.mskPlanoBaseEmp.ConsiderNullAsZero = False
        Me.mskPlanoBaseEmp.DataType = SUControls.SUMaskDataType.ByteData
        Me.mskPlanoBaseEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPlanoBaseEmp.HelpButton = True
        Me.mskPlanoBaseEmp.HelpContextID = 603000
        Me.mskPlanoBaseEmp.KeyPreview = True
        Me.mskPlanoBaseEmp.Location = New System.Drawing.Point(24, 184)
        Me.mskPlanoBaseEmp.Mask = "##0"
        Me.mskPlanoBaseEmp.Name = "mskPlanoBaseEmp"
        Me.mskPlanoBaseEmp.Size = New System.Drawing.Size(133, 21)
        Me.mskPlanoBaseEmp.TabIndex = 15
        '
        'fraPartEmpresa
        '
        Me.fraPartEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.fraPartEmpresa.Controls.Add(Me.ocxFocuslessButton1)
        Me.fraPartEmpresa.Controls.Add(Me.chkDefPartSeqFaSal)
        Me.fraPartEmpresa.Controls.Add(Me.chkDeAteNumDep)
        Me.fraPartEmpresa.Controls.Add(Me.trgPartEmpresa)
        Me.fraPartEmpresa.Controls.Add(Me.Label1)
        Me.fraPartEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPartEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPartEmpresa.HelpContextID = 603000
        Me.fraPartEmpresa.Location = New System.Drawing.Point(3, 161)
        Me.fraPartEmpresa.Name = "fraPartEmpresa"
        Me.fraPartEmpresa.Size = New System.Drawing.Size(745, 162)
        Me.fraPartEmpresa.TabIndex = 16
        Me.fraPartEmpresa.TabStop = False
        Me.fraPartEmpresa.Text = "Definição da Participação da Empresa"
        '
        'ocxFocuslessButton1
        '
        Me.ocxFocuslessButton1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ocxFocuslessButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ocxFocuslessButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFocuslessButton1.Location = New System.Drawing.Point(154, 20)
        Me.ocxFocuslessButton1.Name = "ocxFocuslessButton1"
        Me.ocxFocuslessButton1.Size = New System.Drawing.Size(25, 25)
        Me.ocxFocuslessButton1.Style = VBLibrary.VBRUN.ButtonConstants.VBPicture
        Me.ocxFocuslessButton1.TabIndex = 0
        Me.ocxFocuslessButton1.Text = "?"
        Me.ocxFocuslessButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ocxFocuslessButton1.UseVisualStyleBackColor = False
        '
        'chkDefPartSeqFaSal
        '
        Me.chkDefPartSeqFaSal.BackColor = System.Drawing.SystemColors.Control
        Me.chkDefPartSeqFaSal.Enabled = False
        Me.chkDefPartSeqFaSal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDefPartSeqFaSal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDefPartSeqFaSal.HelpContextID = 603000
        Me.chkDefPartSeqFaSal.Location = New System.Drawing.Point(438, 32)
        Me.chkDefPartSeqFaSal.Name = "chkDefPartSeqFaSal"
        Me.chkDefPartSeqFaSal.Size = New System.Drawing.Size(280, 18)
        Me.chkDefPartSeqFaSal.TabIndex = 17
        Me.chkDefPartSeqFaSal.Text = "Define Participação pela Se&quência da Faixa Salarial"
        Me.chkDefPartSeqFaSal.UseVisualStyleBackColor = False
        '
        'chkDeAteNumDep
        '
        Me.chkDeAteNumDep.BackColor = System.Drawing.SystemColors.Control
        Me.chkDeAteNumDep.Enabled = False
        Me.chkDeAteNumDep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDeAteNumDep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDeAteNumDep.HelpContextID = 603000
        Me.chkDeAteNumDep.Location = New System.Drawing.Point(438, 14)
        Me.chkDeAteNumDep.Name = "chkDeAteNumDep"
        Me.chkDeAteNumDep.Size = New System.Drawing.Size(272, 18)
        Me.chkDeAteNumDep.TabIndex = 16
        Me.chkDeAteNumDep.Text = "Define Faixa De/Até pelo &número de Dependentes"
        Me.chkDeAteNumDep.UseVisualStyleBackColor = False
        '
        'trgPartEmpresa
        '
        Me.trgPartEmpresa.AutoRedraw = True
        Me.trgPartEmpresa.Editable = True
        Me.trgPartEmpresa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VBFSSolid
        Me.trgPartEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPartEmpresa.HelpContextID = 603000
        Me.trgPartEmpresa.KeyPreview = True
        SUGridColumn11.Alignment = SUControls.SUGridAlignment.taLeftMiddle
        SUGridColumn11.Editable = True
        SUGridColumn11.Header = "Estrutura Salarial"
        SUGridColumn11.HeaderAlign = SUControls.SUGridAlignment.taLeftMiddle
        SUGridColumn11.HelpButton = True
        SUGridColumn11.HelpContextID = 603000
        SUGridColumn11.LeaveIfEmpty = True
        SUGridColumn11.Length = 4
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn11.ValidateWithClick = True
        SUGridColumn11.Visible = False
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.Width = 30
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn12.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn12.Editable = True
        SUGridColumn12.Header = "Grupo de Faixa Salarial"
        SUGridColumn12.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn12.HelpButton = True
        SUGridColumn12.HelpContextID = 603000
        SUGridColumn12.Length = 0
        SUGridColumn12.Mask = "####"
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn12.Visible = False
        SUGridColumn12.VListStyle = 0
        SUGridColumn12.Width = 20
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.taLeftMiddle
        SUGridColumn13.Editable = True
        SUGridColumn13.Header = "Sequência de Faixa"
        SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.taLeftMiddle
        SUGridColumn13.HelpButton = True
        SUGridColumn13.HelpContextID = 603000
        SUGridColumn13.Length = 2
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn13.Visible = False
        SUGridColumn13.VListStyle = 0
        SUGridColumn13.Width = 30
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.taLeftMiddle
        SUGridColumn14.Editable = True
        SUGridColumn14.Header = "Sequência de Faixa Limite"
        SUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.taLeftMiddle
        SUGridColumn14.HelpButton = True
        SUGridColumn14.HelpContextID = 603000
        SUGridColumn14.Length = 2
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn14.Visible = False
        SUGridColumn14.VListStyle = 0
        SUGridColumn14.Width = 30
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn15.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn15.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn15.Header = "De"
        SUGridColumn15.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn15.HelpContextID = 603000
        SUGridColumn15.Length = 0
        SUGridColumn15.Mask = "#0"
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn15.Visible = False
        SUGridColumn15.VListStyle = 0
        SUGridColumn15.Width = 6
        SUGridColumn15.ZeroIsValid = False
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn16.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn16.Editable = True
        SUGridColumn16.Header = "Até"
        SUGridColumn16.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn16.HelpContextID = 603000
        SUGridColumn16.Length = 0
        SUGridColumn16.Mask = "#0"
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn16.Visible = False
        SUGridColumn16.VListStyle = 0
        SUGridColumn16.Width = 6
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn17.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn17.Editable = True
        SUGridColumn17.Header = "% da Empresa (Titular) "
        SUGridColumn17.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn17.HelpContextID = 603000
        SUGridColumn17.Length = 0
        SUGridColumn17.Mask = "##0.00"
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn17.VListStyle = 0
        SUGridColumn17.Width = 21
        SUGridColumn17.ZeroIsValid = False
        SUGridColumn18.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn18.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn18.Editable = True
        SUGridColumn18.Header = "% da Empresa (Dependente)  "
        SUGridColumn18.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn18.HelpContextID = 603000
        SUGridColumn18.Length = 0
        SUGridColumn18.Mask = "##0.00"
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn18.VListStyle = 0
        SUGridColumn18.Width = 24
        SUGridColumn18.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn11)
        SUGridLayout3.Columns.Add(SUGridColumn12)
        SUGridLayout3.Columns.Add(SUGridColumn13)
        SUGridLayout3.Columns.Add(SUGridColumn14)
        SUGridLayout3.Columns.Add(SUGridColumn15)
        SUGridLayout3.Columns.Add(SUGridColumn16)
        SUGridLayout3.Columns.Add(SUGridColumn17)
        SUGridLayout3.Columns.Add(SUGridColumn18)
        Me.trgPartEmpresa.Layouts.Add(SUGridLayout3)
        Me.trgPartEmpresa.LineInsertType = SUControls.SUGridLineInsertType.vbViewElastic
        Me.trgPartEmpresa.Location = New System.Drawing.Point(16, 50)
        Me.trgPartEmpresa.Name = "trgPartEmpresa"
        Me.trgPartEmpresa.Size = New System.Drawing.Size(705, 88)
        Me.trgPartEmpresa.TabIndex = 19
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(184, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(241, 17)
        Me.Label1.TabIndex = 31
        '
        'Pagina3
        '
        Me.Pagina3.BackColor = System.Drawing.SystemColors.Control
        Me.Pagina3.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.Pagina3.Controls.Add(Me.fraPlanoPerc)
        Me.Pagina3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina3.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina3.Location = New System.Drawing.Point(4, 88)
        Me.Pagina3.Name = "Pagina3"
        Me.Pagina3.Size = New System.Drawing.Size(768, 350)
        Me.Pagina3.TabIndex = 26
        Me.Pagina3.TabStop = False
        '
        'fraPlanoPerc
        '
        Me.fraPlanoPerc.BackColor = System.Drawing.SystemColors.Control
        Me.fraPlanoPerc.Controls.Add(Me.trgPlanoSaudePerc)
        Me.fraPlanoPerc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPlanoPerc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPlanoPerc.HelpContextID = 603000
        Me.fraPlanoPerc.Location = New System.Drawing.Point(7, 7)
        Me.fraPlanoPerc.Name = "fraPlanoPerc"
        Me.fraPlanoPerc.Size = New System.Drawing.Size(736, 328)
        Me.fraPlanoPerc.TabIndex = 18
        Me.fraPlanoPerc.TabStop = False
        Me.fraPlanoPerc.Text = "Plano de Saúde em %"
        '
        'trgPlanoSaudePerc
        '
        Me.trgPlanoSaudePerc.AutoRedraw = True
        Me.trgPlanoSaudePerc.Editable = True
        Me.trgPlanoSaudePerc.FillStyle = VBLibrary.VBRUN.FillStyleConstants.VBFSSolid
        Me.trgPlanoSaudePerc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPlanoSaudePerc.HelpContextID = 603000
        Me.trgPlanoSaudePerc.KeyPreview = True
        SUGridColumn19.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn19.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn19.Header = "De"
        SUGridColumn19.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn19.HelpContextID = 603000
        SUGridColumn19.Length = 0
        SUGridColumn19.Mask = "#####0.00"
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn19.VListStyle = 0
        SUGridColumn19.Width = 14
        SUGridColumn19.ZeroIsValid = False
        SUGridColumn20.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn20.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn20.Editable = True
        SUGridColumn20.Header = "Até"
        SUGridColumn20.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn20.HelpContextID = 603000
        SUGridColumn20.Length = 0
        SUGridColumn20.Mask = "#####0.00"
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn20.VListStyle = 0
        SUGridColumn20.Width = 14
        SUGridColumn20.ZeroIsValid = False
        SUGridColumn21.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn21.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn21.Editable = True
        SUGridColumn21.Header = "% da Mensalidade "
        SUGridColumn21.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn21.HelpContextID = 603000
        SUGridColumn21.Length = 0
        SUGridColumn21.Mask = "##0.00"
        SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn21.VListStyle = 0
        SUGridColumn21.Width = 17
        SUGridColumn21.ZeroIsValid = False
        SUGridColumn22.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn22.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn22.Editable = True
        SUGridColumn22.Header = "% do Cônjuge "
        SUGridColumn22.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn22.HelpContextID = 603000
        SUGridColumn22.Length = 0
        SUGridColumn22.Mask = "##0.00"
        SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn22.VListStyle = 0
        SUGridColumn22.Width = 14
        SUGridColumn22.ZeroIsValid = False
        SUGridColumn23.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn23.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn23.Editable = True
        SUGridColumn23.Header = "Valor Mínimo "
        SUGridColumn23.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn23.HelpContextID = 603000
        SUGridColumn23.Length = 0
        SUGridColumn23.Mask = "##0.00"
        SUGridColumn23.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn23.VListStyle = 0
        SUGridColumn23.Width = 14
        SUGridColumn23.ZeroIsValid = False
        SUGridColumn24.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn24.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn24.Editable = True
        SUGridColumn24.Header = "Valor Máximo"
        SUGridColumn24.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn24.HelpContextID = 603000
        SUGridColumn24.Length = 0
        SUGridColumn24.Mask = "##0.00"
        SUGridColumn24.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn24.VListStyle = 0
        SUGridColumn24.Width = 14
        SUGridColumn24.ZeroIsValid = False
        SUGridColumn25.Alignment = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn25.DataType = SUControls.SUGridColumnDataType.INTEGERTYPE
        SUGridColumn25.Editable = True
        SUGridColumn25.Header = "% de Participação da Empresa"
        SUGridColumn25.HeaderAlign = SUControls.SUGridAlignment.taCenterMiddle
        SUGridColumn25.HelpContextID = 603000
        SUGridColumn25.Length = 0
        SUGridColumn25.Mask = "##0.00"
        SUGridColumn25.Scrollbar = SUControls.SUGridScrollBar.gsNone
        SUGridColumn25.VListStyle = 0
        SUGridColumn25.Width = 28
        SUGridColumn25.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn19)
        SUGridLayout4.Columns.Add(SUGridColumn20)
        SUGridLayout4.Columns.Add(SUGridColumn21)
        SUGridLayout4.Columns.Add(SUGridColumn22)
        SUGridLayout4.Columns.Add(SUGridColumn23)
        SUGridLayout4.Columns.Add(SUGridColumn24)
        SUGridLayout4.Columns.Add(SUGridColumn25)
        Me.trgPlanoSaudePerc.Layouts.Add(SUGridLayout4)
        Me.trgPlanoSaudePerc.Location = New System.Drawing.Point(6, 12)
        Me.trgPlanoSaudePerc.Name = "trgPlanoSaudePerc"
        Me.trgPlanoSaudePerc.Size = New System.Drawing.Size(722, 304)
        Me.trgPlanoSaudePerc.TabIndex = 18
        Me.trgPlanoSaudePerc.UserLayout = False
        '
        'msknrANS
        '
        Me.msknrANS.Alignment = SUControls.SUMaskAlignment.Middle
        Me.msknrANS.Caption = "ANS:"
        Me.msknrANS.ConsiderNullAsZero = False
        Me.msknrANS.DataType = SUControls.SUMaskDataType.ByteData
        Me.msknrANS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrANS.HelpContextID = 603000
        Me.msknrANS.KeyPreview = True
        Me.msknrANS.Location = New System.Drawing.Point(248, 64)
        Me.msknrANS.Mask = "#####-#"
        Me.msknrANS.Name = "msknrANS"
        Me.msknrANS.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.msknrANS.Size = New System.Drawing.Size(99, 20)
        Me.msknrANS.TabIndex = 3
        '
        'mskcdOperadora
        '
        Me.mskcdOperadora.Alignment = SUControls.SUMaskAlignment.Middle
        Me.mskcdOperadora.Caption = "Código:"
        Me.mskcdOperadora.ConsiderNullAsZero = False
        Me.mskcdOperadora.DataType = SUControls.SUMaskDataType.ByteData
        Me.mskcdOperadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOperadora.HelpButton = True
        Me.mskcdOperadora.HelpContextID = 603000
        Me.mskcdOperadora.KeyPreview = True
        Me.mskcdOperadora.Location = New System.Drawing.Point(30, 40)
        Me.mskcdOperadora.Mask = "###"
        Me.mskcdOperadora.Name = "mskcdOperadora"
        Me.mskcdOperadora.Size = New System.Drawing.Size(96, 20)
        Me.mskcdOperadora.TabIndex = 0
        '
        'msknrCNPJ
        '
        Me.msknrCNPJ.Alignment = SUControls.SUMaskAlignment.Middle
        Me.msknrCNPJ.Caption = "CNPJ:"
        Me.msknrCNPJ.ConsiderNullAsZero = False
        Me.msknrCNPJ.DataType = SUControls.SUMaskDataType.ByteData
        Me.msknrCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrCNPJ.HelpContextID = 603000
        Me.msknrCNPJ.KeyPreview = True
        Me.msknrCNPJ.Location = New System.Drawing.Point(34, 63)
        Me.msknrCNPJ.Mask = "0"
        Me.msknrCNPJ.Name = "msknrCNPJ"
        Me.msknrCNPJ.Size = New System.Drawing.Size(162, 20)
        Me.msknrCNPJ.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(800, 39)
        Me.sbbButtonBar.TabIndex = 20
        '
        'mskdsOperadora
        '
        Me.mskdsOperadora.Caption = "Descrição:"
        Me.mskdsOperadora.ConsiderNullAsZero = False
        Me.mskdsOperadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsOperadora.HelpContextID = 603000
        Me.mskdsOperadora.KeyPreview = True
        Me.mskdsOperadora.Location = New System.Drawing.Point(138, 42)
        Me.mskdsOperadora.MaxLength = 50
        Me.mskdsOperadora.Name = "mskdsOperadora"
        Me.mskdsOperadora.Size = New System.Drawing.Size(592, 20)
        Me.mskdsOperadora.TabIndex = 1
        '
        'mskdtMesAno
        '
        Me.mskdtMesAno.Caption = "Mês/Ano:"
        Me.mskdtMesAno.ConsiderNullAsZero = False
        Me.mskdtMesAno.DataType = SUControls.SUMaskDataType.DateVersion
        Me.mskdtMesAno.DisableCaptionDescription = False
        Me.mskdtMesAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesAno.HelpButton = True
        Me.mskdtMesAno.HelpContextID = 603000
        Me.mskdtMesAno.KeyPreview = True
        Me.mskdtMesAno.Location = New System.Drawing.Point(397, 63)
        Me.mskdtMesAno.Mask = "MM/YYYY"
        Me.mskdtMesAno.Name = "mskdtMesAno"
        Me.mskdtMesAno.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskdtMesAno.Size = New System.Drawing.Size(129, 20)
        Me.mskdtMesAno.TabIndex = 4
        Me.mskdtMesAno.Version = SUControls.SUMaskButton.CalendarButton
        '
        'frmOperadoraConvenioSaude2
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(800, 476)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.msknrANS)
        Me.Controls.Add(Me.mskcdOperadora)
        Me.Controls.Add(Me.msknrCNPJ)
        Me.Controls.Add(Me.mskdsOperadora)
        Me.Controls.Add(Me.mskdtMesAno)
        Me.HelpContextID = 603000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(135, 141)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmOperadoraConvenioSaude2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosU"
        Me.Text = "Operadora de Plano de Saúde"
        CType(Me.SSTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me.SSTab1_TabPage0.ResumeLayout(False)
        CType(Me.Pagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina1.ResumeLayout(False)
        Me.fraDefValPlano.ResumeLayout(False)
        CType(Me.mskDiaRecisaoDescontoMensalidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraMensPerc.ResumeLayout(False)
        Me.fraVerba.ResumeLayout(False)
        CType(Me.mskcdVerbaBaseEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaBaseFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaBaseFaixaPart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaInscricaoFunc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1_TabPage1.ResumeLayout(False)
        CType(Me.Pagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina2.ResumeLayout(False)
        Me.fraPlano.ResumeLayout(False)
        CType(Me.trgPlanoSaude, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrueGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPlanoBaseEmp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPartEmpresa.ResumeLayout(False)
        CType(Me.trgPartEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pagina3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina3.ResumeLayout(False)
        Me.fraPlanoPerc.ResumeLayout(False)
        CType(Me.trgPlanoSaudePerc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrANS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOperadora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrCNPJ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsOperadora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesAno, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents SSTab1 As SUControls.SUTab
    Public WithEvents SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Pagina1 As SUControls.SUPictureBox
    Public WithEvents fraDefValPlano As SUControls.SUFrame
    Public WithEvents mskDiaRecisaoDescontoMensalidade As SUControls.SUMask
    Public WithEvents chkDescontoIntegralMensalidadeData As SUControls.SUCheckBox
    Public WithEvents chkDescontarMensalidadeRecisao As SUControls.SUCheckBox
    Public WithEvents optMensPerc As SUControls.SUOptionButton
    Public WithEvents optMensValor As SUControls.SUOptionButton
    Public WithEvents fraMensPerc As SUControls.SUFrame
    Public WithEvents chkAdiConjuge As SUControls.SUCheckBox
    Public WithEvents chkLimMens As SUControls.SUCheckBox
    Public WithEvents fraVerba As SUControls.SUFrame
    Public WithEvents mskcdVerbaBaseEmpresa As SUControls.SUMask
    Public WithEvents mskcdVerbaBaseFuncionario As SUControls.SUMask
    Public WithEvents mskcdVerbaBaseFaixaPart As SUControls.SUMask
    Public WithEvents mskcdVerbaInscricaoFunc As SUControls.SUMask
    Public WithEvents SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Pagina2 As SUControls.SUPictureBox
    Public WithEvents fraPlano As SUControls.SUFrame
    Public WithEvents trgPlanoSaude As SUControls.SUGrid
    Public WithEvents TrueGrid1 As SUControls.SUGrid
    Public WithEvents mskPlanoBaseEmp As SUControls.SUMask
    Public WithEvents fraPartEmpresa As SUControls.SUFrame
    Public WithEvents ocxFocuslessButton1 As SUControls.SUFocuslessButton
    Public WithEvents chkDefPartSeqFaSal As SUControls.SUCheckBox
    Public WithEvents chkDeAteNumDep As SUControls.SUCheckBox
    Public WithEvents trgPartEmpresa As SUControls.SUGrid
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Pagina3 As SUControls.SUPictureBox
    Public WithEvents fraPlanoPerc As SUControls.SUFrame
    Public WithEvents trgPlanoSaudePerc As SUControls.SUGrid
    Public WithEvents msknrANS As SUControls.SUMask
    Public WithEvents mskcdOperadora As SUControls.SUMask
    Public WithEvents msknrCNPJ As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdsOperadora As SUControls.SUMask
    Public WithEvents mskdtMesAno As SUControls.SUMask
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPhobosParam
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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

    'Required by the Window Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents Frame4 As SUControls.SUFrame
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents optNaoGerarEscala As SUControls.SUOptionButton
    Public WithEvents optGerarEscala As SUControls.SUOptionButton
    Public WithEvents fraHrObrig As SUControls.SUFrame
    Public WithEvents fraAlmoco As SUControls.SUFrame
    Public WithEvents optAlmocoSim As SUControls.SUOptionButton
    Public WithEvents optAlmocoNao As SUControls.SUOptionButton
    Public WithEvents fraHorarioEntrada As SUControls.SUFrame
    Public WithEvents optEntNao As SUControls.SUOptionButton
    Public WithEvents optEntSim As SUControls.SUOptionButton
    Public WithEvents fraRetorno As SUControls.SUFrame
    Public WithEvents optRetornoNao As SUControls.SUOptionButton
    Public WithEvents optRetornoSim As SUControls.SUOptionButton
    Public WithEvents fraSaida As SUControls.SUFrame
    Public WithEvents optSaidaSim As SUControls.SUOptionButton
    Public WithEvents optSaidaNao As SUControls.SUOptionButton
    Public WithEvents fraTipoHorario As SUControls.SUFrame
    Public WithEvents optRigido As SUControls.SUOptionButton
    Public WithEvents optMovel As SUControls.SUOptionButton
    Public WithEvents optFlexivel As SUControls.SUOptionButton
    Public WithEvents frameGeracao As SUControls.SUFrame
    Public WithEvents chkGerarMatriculaSeq As SUControls.SUCheckBox
    Public WithEvents fraUtilizSistema As SUControls.SUFrame
    Public WithEvents optOff As SUControls.SUOptionButton
    Public WithEvents optOnline As SUControls.SUOptionButton
    Public WithEvents fraStatus As SUControls.SUFrame
    Public WithEvents optInclusao As SUControls.SUOptionButton
    Public WithEvents optExclusao As SUControls.SUOptionButton
    Public WithEvents fraCracha As SUControls.SUFrame
    Public WithEvents optCrachaSim As SUControls.SUOptionButton
    Public WithEvents optCrachaNao As SUControls.SUOptionButton
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents optCrachaCartao As SUControls.SUOptionButton
    Public WithEvents optCrachaDVNao As SUControls.SUOptionButton
    Public WithEvents optCrachaDVSim As SUControls.SUOptionButton
    Public WithEvents mskNivelLotacao As SUControls.SUMask
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskIndicadorFuncional As SUControls.SUMask
    Public WithEvents mskIndicadorFuncionalFunc As SUControls.SUMask
    Public WithEvents lbldsIndicadorFuncionario As SUControls.SULabel
    Public WithEvents lbldsIndicador As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    'NOTE: The following procedure is required by the Window Form Designer
    'It can be modified using the Window Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton15 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame4 = New SUControls.SUFrame()
        Me.Frame3 = New SUControls.SUFrame()
        Me.optNaoGerarEscala = New SUControls.SUOptionButton()
        Me.optGerarEscala = New SUControls.SUOptionButton()
        Me.fraHrObrig = New SUControls.SUFrame()
        Me.fraAlmoco = New SUControls.SUFrame()
        Me.optAlmocoSim = New SUControls.SUOptionButton()
        Me.optAlmocoNao = New SUControls.SUOptionButton()
        Me.fraHorarioEntrada = New SUControls.SUFrame()
        Me.optEntNao = New SUControls.SUOptionButton()
        Me.optEntSim = New SUControls.SUOptionButton()
        Me.fraRetorno = New SUControls.SUFrame()
        Me.optRetornoNao = New SUControls.SUOptionButton()
        Me.optRetornoSim = New SUControls.SUOptionButton()
        Me.fraSaida = New SUControls.SUFrame()
        Me.optSaidaSim = New SUControls.SUOptionButton()
        Me.optSaidaNao = New SUControls.SUOptionButton()
        Me.fraTipoHorario = New SUControls.SUFrame()
        Me.optRigido = New SUControls.SUOptionButton()
        Me.optMovel = New SUControls.SUOptionButton()
        Me.optFlexivel = New SUControls.SUOptionButton()
        Me.frameGeracao = New SUControls.SUFrame()
        Me.chkGerarMatriculaSeq = New SUControls.SUCheckBox()
        Me.fraUtilizSistema = New SUControls.SUFrame()
        Me.optOff = New SUControls.SUOptionButton()
        Me.optOnline = New SUControls.SUOptionButton()
        Me.fraStatus = New SUControls.SUFrame()
        Me.optInclusao = New SUControls.SUOptionButton()
        Me.optExclusao = New SUControls.SUOptionButton()
        Me.fraCracha = New SUControls.SUFrame()
        Me.optCrachaSim = New SUControls.SUOptionButton()
        Me.optCrachaNao = New SUControls.SUOptionButton()
        Me.Frame2 = New SUControls.SUFrame()
        Me.optCrachaCartao = New SUControls.SUOptionButton()
        Me.optCrachaDVNao = New SUControls.SUOptionButton()
        Me.optCrachaDVSim = New SUControls.SUOptionButton()
        Me.mskNivelLotacao = New SUControls.SUMask()
        Me.Frame1 = New SUControls.SUFrame()
        Me.mskIndicadorFuncional = New SUControls.SUMask()
        Me.mskIndicadorFuncionalFunc = New SUControls.SUMask()
        Me.lbldsIndicadorFuncionario = New SUControls.SULabel()
        Me.lbldsIndicador = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame4.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.fraHrObrig.SuspendLayout()
        Me.fraAlmoco.SuspendLayout()
        Me.fraHorarioEntrada.SuspendLayout()
        Me.fraRetorno.SuspendLayout()
        Me.fraSaida.SuspendLayout()
        Me.fraTipoHorario.SuspendLayout()
        Me.frameGeracao.SuspendLayout()
        Me.fraUtilizSistema.SuspendLayout()
        Me.fraStatus.SuspendLayout()
        Me.fraCracha.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.mskNivelLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.mskIndicadorFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskIndicadorFuncionalFunc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.Frame3)
        Me.Frame4.Controls.Add(Me.fraHrObrig)
        Me.Frame4.Controls.Add(Me.fraTipoHorario)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(4, 292)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(588, 135)
        Me.Frame4.TabIndex = 3
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Opções de Horários:"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.optNaoGerarEscala)
        Me.Frame3.Controls.Add(Me.optGerarEscala)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(13, 14)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(303, 35)
        Me.Frame3.TabIndex = 0
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Geração de Escala"
        '
        'optNaoGerarEscala
        '
        Me.optNaoGerarEscala.BackColor = System.Drawing.SystemColors.Control
        Me.optNaoGerarEscala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNaoGerarEscala.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNaoGerarEscala.HelpContextID = 311015
        Me.optNaoGerarEscala.Location = New System.Drawing.Point(139, 11)
        Me.optNaoGerarEscala.Name = "optNaoGerarEscala"
        Me.optNaoGerarEscala.Size = New System.Drawing.Size(72, 19)
        Me.optNaoGerarEscala.TabIndex = 1
        Me.optNaoGerarEscala.Text = "&Não"
        Me.optNaoGerarEscala.UseVisualStyleBackColor = False
        '
        'optGerarEscala
        '
        Me.optGerarEscala.BackColor = System.Drawing.SystemColors.Control
        Me.optGerarEscala.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGerarEscala.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGerarEscala.HelpContextID = 311015
        Me.optGerarEscala.Location = New System.Drawing.Point(54, 11)
        Me.optGerarEscala.Name = "optGerarEscala"
        Me.optGerarEscala.Size = New System.Drawing.Size(63, 19)
        Me.optGerarEscala.TabIndex = 0
        Me.optGerarEscala.Text = "&Sim"
        Me.optGerarEscala.UseVisualStyleBackColor = False
        '
        'fraHrObrig
        '
        Me.fraHrObrig.BackColor = System.Drawing.SystemColors.Control
        Me.fraHrObrig.Controls.Add(Me.fraAlmoco)
        Me.fraHrObrig.Controls.Add(Me.fraHorarioEntrada)
        Me.fraHrObrig.Controls.Add(Me.fraRetorno)
        Me.fraHrObrig.Controls.Add(Me.fraSaida)
        Me.fraHrObrig.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraHrObrig.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraHrObrig.Location = New System.Drawing.Point(3, 48)
        Me.fraHrObrig.Name = "fraHrObrig"
        Me.fraHrObrig.Size = New System.Drawing.Size(579, 81)
        Me.fraHrObrig.TabIndex = 1
        Me.fraHrObrig.TabStop = False
        Me.fraHrObrig.Text = "Horários Obrigatórios"
        '
        'fraAlmoco
        '
        Me.fraAlmoco.BackColor = System.Drawing.SystemColors.Control
        Me.fraAlmoco.Controls.Add(Me.optAlmocoSim)
        Me.fraAlmoco.Controls.Add(Me.optAlmocoNao)
        Me.fraAlmoco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAlmoco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAlmoco.Location = New System.Drawing.Point(10, 46)
        Me.fraAlmoco.Name = "fraAlmoco"
        Me.fraAlmoco.Size = New System.Drawing.Size(303, 30)
        Me.fraAlmoco.TabIndex = 1
        Me.fraAlmoco.TabStop = False
        Me.fraAlmoco.Text = "Almoço"
        '
        'optAlmocoSim
        '
        Me.optAlmocoSim.BackColor = System.Drawing.SystemColors.Control
        Me.optAlmocoSim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAlmocoSim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAlmocoSim.HelpContextID = 311010
        Me.optAlmocoSim.Location = New System.Drawing.Point(54, 11)
        Me.optAlmocoSim.Name = "optAlmocoSim"
        Me.optAlmocoSim.Size = New System.Drawing.Size(78, 18)
        Me.optAlmocoSim.TabIndex = 0
        Me.optAlmocoSim.Text = "&Sim"
        Me.optAlmocoSim.UseVisualStyleBackColor = False
        '
        'optAlmocoNao
        '
        Me.optAlmocoNao.BackColor = System.Drawing.SystemColors.Control
        Me.optAlmocoNao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAlmocoNao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAlmocoNao.HelpContextID = 311015
        Me.optAlmocoNao.Location = New System.Drawing.Point(139, 8)
        Me.optAlmocoNao.Name = "optAlmocoNao"
        Me.optAlmocoNao.Size = New System.Drawing.Size(83, 19)
        Me.optAlmocoNao.TabIndex = 1
        Me.optAlmocoNao.Text = "&Não"
        Me.optAlmocoNao.UseVisualStyleBackColor = False
        '
        'fraHorarioEntrada
        '
        Me.fraHorarioEntrada.BackColor = System.Drawing.SystemColors.Control
        Me.fraHorarioEntrada.Controls.Add(Me.optEntNao)
        Me.fraHorarioEntrada.Controls.Add(Me.optEntSim)
        Me.fraHorarioEntrada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraHorarioEntrada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraHorarioEntrada.Location = New System.Drawing.Point(10, 12)
        Me.fraHorarioEntrada.Name = "fraHorarioEntrada"
        Me.fraHorarioEntrada.Size = New System.Drawing.Size(303, 33)
        Me.fraHorarioEntrada.TabIndex = 0
        Me.fraHorarioEntrada.TabStop = False
        Me.fraHorarioEntrada.Text = "Entrada"
        '
        'optEntNao
        '
        Me.optEntNao.BackColor = System.Drawing.SystemColors.Control
        Me.optEntNao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEntNao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEntNao.HelpContextID = 311015
        Me.optEntNao.Location = New System.Drawing.Point(139, 11)
        Me.optEntNao.Name = "optEntNao"
        Me.optEntNao.Size = New System.Drawing.Size(83, 19)
        Me.optEntNao.TabIndex = 1
        Me.optEntNao.Text = "&Não"
        Me.optEntNao.UseVisualStyleBackColor = False
        '
        'optEntSim
        '
        Me.optEntSim.BackColor = System.Drawing.SystemColors.Control
        Me.optEntSim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEntSim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEntSim.HelpContextID = 311010
        Me.optEntSim.Location = New System.Drawing.Point(54, 12)
        Me.optEntSim.Name = "optEntSim"
        Me.optEntSim.Size = New System.Drawing.Size(79, 18)
        Me.optEntSim.TabIndex = 0
        Me.optEntSim.Text = "&Sim"
        Me.optEntSim.UseVisualStyleBackColor = False
        '
        'fraRetorno
        '
        Me.fraRetorno.BackColor = System.Drawing.SystemColors.Control
        Me.fraRetorno.Controls.Add(Me.optRetornoNao)
        Me.fraRetorno.Controls.Add(Me.optRetornoSim)
        Me.fraRetorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRetorno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRetorno.Location = New System.Drawing.Point(317, 12)
        Me.fraRetorno.Name = "fraRetorno"
        Me.fraRetorno.Size = New System.Drawing.Size(256, 35)
        Me.fraRetorno.TabIndex = 2
        Me.fraRetorno.TabStop = False
        Me.fraRetorno.Text = "Retorno"
        '
        'optRetornoNao
        '
        Me.optRetornoNao.BackColor = System.Drawing.SystemColors.Control
        Me.optRetornoNao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRetornoNao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRetornoNao.HelpContextID = 311015
        Me.optRetornoNao.Location = New System.Drawing.Point(150, 8)
        Me.optRetornoNao.Name = "optRetornoNao"
        Me.optRetornoNao.Size = New System.Drawing.Size(83, 19)
        Me.optRetornoNao.TabIndex = 1
        Me.optRetornoNao.Text = "&Não"
        Me.optRetornoNao.UseVisualStyleBackColor = False
        '
        'optRetornoSim
        '
        Me.optRetornoSim.BackColor = System.Drawing.SystemColors.Control
        Me.optRetornoSim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRetornoSim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRetornoSim.HelpContextID = 311010
        Me.optRetornoSim.Location = New System.Drawing.Point(68, 9)
        Me.optRetornoSim.Name = "optRetornoSim"
        Me.optRetornoSim.Size = New System.Drawing.Size(76, 18)
        Me.optRetornoSim.TabIndex = 0
        Me.optRetornoSim.Text = "&Sim"
        Me.optRetornoSim.UseVisualStyleBackColor = False
        '
        'fraSaida
        '
        Me.fraSaida.BackColor = System.Drawing.SystemColors.Control
        Me.fraSaida.Controls.Add(Me.optSaidaSim)
        Me.fraSaida.Controls.Add(Me.optSaidaNao)
        Me.fraSaida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSaida.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSaida.Location = New System.Drawing.Point(317, 46)
        Me.fraSaida.Name = "fraSaida"
        Me.fraSaida.Size = New System.Drawing.Size(256, 30)
        Me.fraSaida.TabIndex = 3
        Me.fraSaida.TabStop = False
        Me.fraSaida.Text = "Saida"
        '
        'optSaidaSim
        '
        Me.optSaidaSim.BackColor = System.Drawing.SystemColors.Control
        Me.optSaidaSim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSaidaSim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSaidaSim.HelpContextID = 311010
        Me.optSaidaSim.Location = New System.Drawing.Point(68, 9)
        Me.optSaidaSim.Name = "optSaidaSim"
        Me.optSaidaSim.Size = New System.Drawing.Size(75, 18)
        Me.optSaidaSim.TabIndex = 0
        Me.optSaidaSim.Text = "&Sim"
        Me.optSaidaSim.UseVisualStyleBackColor = False
        '
        'optSaidaNao
        '
        Me.optSaidaNao.BackColor = System.Drawing.SystemColors.Control
        Me.optSaidaNao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSaidaNao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSaidaNao.HelpContextID = 311015
        Me.optSaidaNao.Location = New System.Drawing.Point(150, 9)
        Me.optSaidaNao.Name = "optSaidaNao"
        Me.optSaidaNao.Size = New System.Drawing.Size(83, 18)
        Me.optSaidaNao.TabIndex = 1
        Me.optSaidaNao.Text = "&Não"
        Me.optSaidaNao.UseVisualStyleBackColor = False
        '
        'fraTipoHorario
        '
        Me.fraTipoHorario.BackColor = System.Drawing.SystemColors.Control
        Me.fraTipoHorario.Controls.Add(Me.optRigido)
        Me.fraTipoHorario.Controls.Add(Me.optMovel)
        Me.fraTipoHorario.Controls.Add(Me.optFlexivel)
        Me.fraTipoHorario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTipoHorario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTipoHorario.Location = New System.Drawing.Point(320, 14)
        Me.fraTipoHorario.Name = "fraTipoHorario"
        Me.fraTipoHorario.Size = New System.Drawing.Size(256, 35)
        Me.fraTipoHorario.TabIndex = 0
        Me.fraTipoHorario.TabStop = False
        Me.fraTipoHorario.Text = "Tipo de Horário"
        '
        'optRigido
        '
        Me.optRigido.BackColor = System.Drawing.SystemColors.Control
        Me.optRigido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRigido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRigido.HelpContextID = 311015
        Me.optRigido.Location = New System.Drawing.Point(102, 12)
        Me.optRigido.Name = "optRigido"
        Me.optRigido.Size = New System.Drawing.Size(63, 19)
        Me.optRigido.TabIndex = 1
        Me.optRigido.Text = "&Rígido"
        Me.optRigido.UseVisualStyleBackColor = False
        '
        'optMovel
        '
        Me.optMovel.BackColor = System.Drawing.SystemColors.Control
        Me.optMovel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMovel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMovel.HelpContextID = 311010
        Me.optMovel.Location = New System.Drawing.Point(32, 14)
        Me.optMovel.Name = "optMovel"
        Me.optMovel.Size = New System.Drawing.Size(65, 18)
        Me.optMovel.TabIndex = 0
        Me.optMovel.Text = "&Móvel"
        Me.optMovel.UseVisualStyleBackColor = False
        '
        'optFlexivel
        '
        Me.optFlexivel.BackColor = System.Drawing.SystemColors.Control
        Me.optFlexivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFlexivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFlexivel.HelpContextID = 311015
        Me.optFlexivel.Location = New System.Drawing.Point(183, 11)
        Me.optFlexivel.Name = "optFlexivel"
        Me.optFlexivel.Size = New System.Drawing.Size(72, 19)
        Me.optFlexivel.TabIndex = 2
        Me.optFlexivel.Text = "&Flexível"
        Me.optFlexivel.UseVisualStyleBackColor = False
        '
        'frameGeracao
        '
        Me.frameGeracao.BackColor = System.Drawing.SystemColors.Control
        Me.frameGeracao.Controls.Add(Me.chkGerarMatriculaSeq)
        Me.frameGeracao.Controls.Add(Me.fraUtilizSistema)
        Me.frameGeracao.Controls.Add(Me.fraStatus)
        Me.frameGeracao.Controls.Add(Me.fraCracha)
        Me.frameGeracao.Controls.Add(Me.Frame2)
        Me.frameGeracao.Controls.Add(Me.mskNivelLotacao)
        Me.frameGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameGeracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameGeracao.Location = New System.Drawing.Point(4, 121)
        Me.frameGeracao.Name = "frameGeracao"
        Me.frameGeracao.Size = New System.Drawing.Size(587, 166)
        Me.frameGeracao.TabIndex = 2
        Me.frameGeracao.TabStop = False
        Me.frameGeracao.Text = "Opções Gerais:"
        '
        'chkGerarMatriculaSeq
        '
        Me.chkGerarMatriculaSeq.BackColor = System.Drawing.SystemColors.Control
        Me.chkGerarMatriculaSeq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGerarMatriculaSeq.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGerarMatriculaSeq.HelpContextID = 410110
        Me.chkGerarMatriculaSeq.Location = New System.Drawing.Point(164, 44)
        Me.chkGerarMatriculaSeq.Name = "chkGerarMatriculaSeq"
        Me.chkGerarMatriculaSeq.Size = New System.Drawing.Size(219, 18)
        Me.chkGerarMatriculaSeq.TabIndex = 1
        Me.chkGerarMatriculaSeq.Text = "&Composição Matrícula(+ sq. Contrato)"
        Me.chkGerarMatriculaSeq.UseVisualStyleBackColor = False
        '
        'fraUtilizSistema
        '
        Me.fraUtilizSistema.BackColor = System.Drawing.SystemColors.Control
        Me.fraUtilizSistema.Controls.Add(Me.optOff)
        Me.fraUtilizSistema.Controls.Add(Me.optOnline)
        Me.fraUtilizSistema.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraUtilizSistema.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUtilizSistema.Location = New System.Drawing.Point(12, 123)
        Me.fraUtilizSistema.Name = "fraUtilizSistema"
        Me.fraUtilizSistema.Size = New System.Drawing.Size(305, 35)
        Me.fraUtilizSistema.TabIndex = 3
        Me.fraUtilizSistema.TabStop = False
        Me.fraUtilizSistema.Text = "Utilização do Sistema Nexus"
        '
        'optOff
        '
        Me.optOff.BackColor = System.Drawing.SystemColors.Control
        Me.optOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOff.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOff.HelpContextID = 311015
        Me.optOff.Location = New System.Drawing.Point(139, 11)
        Me.optOff.Name = "optOff"
        Me.optOff.Size = New System.Drawing.Size(83, 19)
        Me.optOff.TabIndex = 1
        Me.optOff.Text = "OF&F-Line"
        Me.optOff.UseVisualStyleBackColor = False
        '
        'optOnline
        '
        Me.optOnline.BackColor = System.Drawing.SystemColors.Control
        Me.optOnline.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOnline.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOnline.HelpContextID = 311010
        Me.optOnline.Location = New System.Drawing.Point(54, 13)
        Me.optOnline.Name = "optOnline"
        Me.optOnline.Size = New System.Drawing.Size(93, 18)
        Me.optOnline.TabIndex = 1
        Me.optOnline.Text = "&On-Line"
        Me.optOnline.UseVisualStyleBackColor = False
        '
        'fraStatus
        '
        Me.fraStatus.BackColor = System.Drawing.SystemColors.Control
        Me.fraStatus.Controls.Add(Me.optInclusao)
        Me.fraStatus.Controls.Add(Me.optExclusao)
        Me.fraStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraStatus.Location = New System.Drawing.Point(321, 123)
        Me.fraStatus.Name = "fraStatus"
        Me.fraStatus.Size = New System.Drawing.Size(256, 35)
        Me.fraStatus.TabIndex = 5
        Me.fraStatus.TabStop = False
        Me.fraStatus.Text = "Opção para geração (Férias/Afast/Resc)"
        '
        'optInclusao
        '
        Me.optInclusao.BackColor = System.Drawing.SystemColors.Control
        Me.optInclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInclusao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInclusao.HelpContextID = 311010
        Me.optInclusao.Location = New System.Drawing.Point(68, 12)
        Me.optInclusao.Name = "optInclusao"
        Me.optInclusao.Size = New System.Drawing.Size(77, 18)
        Me.optInclusao.TabIndex = 0
        Me.optInclusao.Text = "&Inclusão"
        Me.optInclusao.UseVisualStyleBackColor = False
        '
        'optExclusao
        '
        Me.optExclusao.BackColor = System.Drawing.SystemColors.Control
        Me.optExclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optExclusao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optExclusao.HelpContextID = 311015
        Me.optExclusao.Location = New System.Drawing.Point(150, 11)
        Me.optExclusao.Name = "optExclusao"
        Me.optExclusao.Size = New System.Drawing.Size(83, 19)
        Me.optExclusao.TabIndex = 1
        Me.optExclusao.Text = "&Exclusão"
        Me.optExclusao.UseVisualStyleBackColor = False
        '
        'fraCracha
        '
        Me.fraCracha.BackColor = System.Drawing.SystemColors.Control
        Me.fraCracha.Controls.Add(Me.optCrachaSim)
        Me.fraCracha.Controls.Add(Me.optCrachaNao)
        Me.fraCracha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCracha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCracha.Location = New System.Drawing.Point(321, 85)
        Me.fraCracha.Name = "fraCracha"
        Me.fraCracha.Size = New System.Drawing.Size(256, 35)
        Me.fraCracha.TabIndex = 4
        Me.fraCracha.TabStop = False
        Me.fraCracha.Text = "Alterar Crachá"
        '
        'optCrachaSim
        '
        Me.optCrachaSim.BackColor = System.Drawing.SystemColors.Control
        Me.optCrachaSim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCrachaSim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCrachaSim.HelpContextID = 311010
        Me.optCrachaSim.Location = New System.Drawing.Point(68, 13)
        Me.optCrachaSim.Name = "optCrachaSim"
        Me.optCrachaSim.Size = New System.Drawing.Size(70, 18)
        Me.optCrachaSim.TabIndex = 0
        Me.optCrachaSim.Text = "&Sim"
        Me.optCrachaSim.UseVisualStyleBackColor = False
        '
        'optCrachaNao
        '
        Me.optCrachaNao.BackColor = System.Drawing.SystemColors.Control
        Me.optCrachaNao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCrachaNao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCrachaNao.HelpContextID = 311015
        Me.optCrachaNao.Location = New System.Drawing.Point(150, 11)
        Me.optCrachaNao.Name = "optCrachaNao"
        Me.optCrachaNao.Size = New System.Drawing.Size(83, 19)
        Me.optCrachaNao.TabIndex = 1
        Me.optCrachaNao.Text = "&Não"
        Me.optCrachaNao.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.optCrachaCartao)
        Me.Frame2.Controls.Add(Me.optCrachaDVNao)
        Me.Frame2.Controls.Add(Me.optCrachaDVSim)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(12, 85)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(305, 35)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Geração de Crachá"
        '
        'optCrachaCartao
        '
        Me.optCrachaCartao.BackColor = System.Drawing.SystemColors.Control
        Me.optCrachaCartao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCrachaCartao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCrachaCartao.HelpContextID = 311015
        Me.optCrachaCartao.Location = New System.Drawing.Point(248, 14)
        Me.optCrachaCartao.Name = "optCrachaCartao"
        Me.optCrachaCartao.Size = New System.Drawing.Size(61, 19)
        Me.optCrachaCartao.TabIndex = 2
        Me.optCrachaCartao.Text = "&Cartão"
        Me.optCrachaCartao.UseVisualStyleBackColor = False
        '
        'optCrachaDVNao
        '
        Me.optCrachaDVNao.BackColor = System.Drawing.SystemColors.Control
        Me.optCrachaDVNao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCrachaDVNao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCrachaDVNao.HelpContextID = 311015
        Me.optCrachaDVNao.Location = New System.Drawing.Point(125, 14)
        Me.optCrachaDVNao.Name = "optCrachaDVNao"
        Me.optCrachaDVNao.Size = New System.Drawing.Size(131, 19)
        Me.optCrachaDVNao.TabIndex = 1
        Me.optCrachaDVNao.Text = "Matrícula &sem Dígito"
        Me.optCrachaDVNao.UseVisualStyleBackColor = False
        '
        'optCrachaDVSim
        '
        Me.optCrachaDVSim.BackColor = System.Drawing.SystemColors.Control
        Me.optCrachaDVSim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCrachaDVSim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCrachaDVSim.HelpContextID = 311015
        Me.optCrachaDVSim.Location = New System.Drawing.Point(2, 14)
        Me.optCrachaDVSim.Name = "optCrachaDVSim"
        Me.optCrachaDVSim.Size = New System.Drawing.Size(135, 19)
        Me.optCrachaDVSim.TabIndex = 0
        Me.optCrachaDVSim.Text = "&Matrícula com Dígito"
        Me.optCrachaDVSim.UseVisualStyleBackColor = False
        '
        'mskNivelLotacao
        '
        Me.mskNivelLotacao.Caption = "Níveis de Lotação:"
        Me.mskNivelLotacao.ConsiderNullAsZero = False
        Me.mskNivelLotacao.DataType = SUControls.SUMaskDataType.Integer
        Me.mskNivelLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNivelLotacao.HelpContextID = 20300
        Me.mskNivelLotacao.KeyPreview = True
        Me.mskNivelLotacao.Location = New System.Drawing.Point(43, 18)
        Me.mskNivelLotacao.Mask = "#0"
        Me.mskNivelLotacao.Name = "mskNivelLotacao"
        Me.mskNivelLotacao.Required = True
        Me.mskNivelLotacao.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskNivelLotacao.Size = New System.Drawing.Size(150, 20)
        Me.mskNivelLotacao.TabIndex = 0
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.mskIndicadorFuncional)
        Me.Frame1.Controls.Add(Me.mskIndicadorFuncionalFunc)
        Me.Frame1.Controls.Add(Me.lbldsIndicadorFuncionario)
        Me.Frame1.Controls.Add(Me.lbldsIndicador)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(5, 40)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(586, 81)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Indicadores Funcionais"
        '
        'mskIndicadorFuncional
        '
        Me.mskIndicadorFuncional.Caption = "Local de Trabalho:"
        Me.mskIndicadorFuncional.ConsiderNullAsZero = False
        Me.mskIndicadorFuncional.DataType = SUControls.SUMaskDataType.Integer
        Me.mskIndicadorFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIndicadorFuncional.HelpButton = True
        Me.mskIndicadorFuncional.HelpContextID = 315010
        Me.mskIndicadorFuncional.KeyPreview = True
        Me.mskIndicadorFuncional.Location = New System.Drawing.Point(28, 22)
        Me.mskIndicadorFuncional.Mask = "###0"
        Me.mskIndicadorFuncional.Name = "mskIndicadorFuncional"
        Me.mskIndicadorFuncional.Required = True
        Me.mskIndicadorFuncional.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskIndicadorFuncional.Size = New System.Drawing.Size(165, 20)
        Me.mskIndicadorFuncional.TabIndex = 0
        '
        'mskIndicadorFuncionalFunc
        '
        Me.mskIndicadorFuncionalFunc.Caption = "Funcionário:"
        Me.mskIndicadorFuncionalFunc.ConsiderNullAsZero = False
        Me.mskIndicadorFuncionalFunc.DataType = SUControls.SUMaskDataType.Integer
        Me.mskIndicadorFuncionalFunc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIndicadorFuncionalFunc.HelpButton = True
        Me.mskIndicadorFuncionalFunc.HelpContextID = 315010
        Me.mskIndicadorFuncionalFunc.KeyPreview = True
        Me.mskIndicadorFuncionalFunc.Location = New System.Drawing.Point(60, 48)
        Me.mskIndicadorFuncionalFunc.Mask = "###0"
        Me.mskIndicadorFuncionalFunc.Name = "mskIndicadorFuncionalFunc"
        Me.mskIndicadorFuncionalFunc.Required = True
        Me.mskIndicadorFuncionalFunc.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskIndicadorFuncionalFunc.Size = New System.Drawing.Size(133, 20)
        Me.mskIndicadorFuncionalFunc.TabIndex = 2
        '
        'lbldsIndicadorFuncionario
        '
        Me.lbldsIndicadorFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsIndicadorFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsIndicadorFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsIndicadorFuncionario.Location = New System.Drawing.Point(200, 51)
        Me.lbldsIndicadorFuncionario.Name = "lbldsIndicadorFuncionario"
        Me.lbldsIndicadorFuncionario.Size = New System.Drawing.Size(261, 15)
        Me.lbldsIndicadorFuncionario.TabIndex = 3
        '
        'lbldsIndicador
        '
        Me.lbldsIndicador.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsIndicador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsIndicador.Location = New System.Drawing.Point(198, 24)
        Me.lbldsIndicador.Name = "lbldsIndicador"
        Me.lbldsIndicador.Size = New System.Drawing.Size(324, 15)
        Me.lbldsIndicador.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton2.AccessKey = "G"
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Grava"
        SUButtonBarButton15.AccessKey = "E"
        SUButtonBarButton15.CausesValidation = False
        SUButtonBarButton15.Default = True
        SUButtonBarButton15.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton15)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(594, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmPhobosParam
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(594, 432)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.frameGeracao)
        Me.Controls.Add(Me.Frame1)
        Me.HelpContextID = 237000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(121, 174)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPhobosParam"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parâmetros de Geração Phobos"
        Me.Frame4.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.fraHrObrig.ResumeLayout(False)
        Me.fraAlmoco.ResumeLayout(False)
        Me.fraHorarioEntrada.ResumeLayout(False)
        Me.fraRetorno.ResumeLayout(False)
        Me.fraSaida.ResumeLayout(False)
        Me.fraTipoHorario.ResumeLayout(False)
        Me.frameGeracao.ResumeLayout(False)
        Me.fraUtilizSistema.ResumeLayout(False)
        Me.fraStatus.ResumeLayout(False)
        Me.fraCracha.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        CType(Me.mskNivelLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskIndicadorFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskIndicadorFuncionalFunc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

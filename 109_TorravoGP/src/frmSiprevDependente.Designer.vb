<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSiprevDependente
    Inherits Torravo.GP.frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSiprevDependente))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.mskSqContrato = New SUControls.SUMask
        Me.cmdFuncionarioProximo = New SUControls.SUFocusButton
        Me.cmdFuncionarioAnterior = New SUControls.SUFocusButton
        Me.cmdFuncionarioPrimeiro = New SUControls.SUFocusButton
        Me.cmdFuncionarioUltimo = New SUControls.SUFocusButton
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton
        Me.cmdPessoaProxima = New SUControls.SUFocusButton
        Me.cmdPessoaAnterior = New SUControls.SUFocusButton
        Me.cmdPessoaPrimeira = New SUControls.SUFocusButton
        Me.cmdPessoaUltima = New SUControls.SUFocusButton
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.optFeminino = New SUControls.SUOptionButton
        Me.optMasculino = New SUControls.SUOptionButton
        Me.cmdPrimeiroDependente = New SUControls.SUFocusButton
        Me.cmdProximoDependente = New SUControls.SUFocusButton
        Me.cmdDependenteAnterior = New SUControls.SUFocusButton
        Me.cmdUltimoDependente = New SUControls.SUFocusButton
        Me.frmVerbas = New SUControls.SUFrame
        Me.mskdtFinal = New SUControls.SUMask
        Me.mskdtInicio = New SUControls.SUMask
        Me.cboMotivoFinal = New SUControls.SUComboBox
        Me.cboMotivoInicio = New SUControls.SUComboBox
        Me.lbldsTipo = New SUControls.SULabel
        Me.Label1_001 = New SUControls.SULabel
        Me.Label1_000 = New SUControls.SULabel
        Me.Label7_001 = New SUControls.SULabel
        Me.Label7_000 = New SUControls.SULabel
        Me.Label7_011 = New SUControls.SULabel
        Me.mskcdGrauDependencia = New SUControls.SUMask
        Me.mskDtNascimento = New SUControls.SUMask
        Me.txtNmDependente = New SUControls.SUMask
        Me.mskCdDependente = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.cboTipo = New SUControls.SUComboBox
        Me.LabelMatricula_000 = New SUControls.SULabel
        Me.LabelPessoa_053 = New SUControls.SULabel
        Me.Label1_010 = New SUControls.SULabel
        Me.Label1_005 = New SUControls.SULabel
        Me.Label1_004 = New SUControls.SULabel
        Me.Label1_003 = New SUControls.SULabel
        Me.Label1_002 = New SUControls.SULabel
        Me.lblDsGrauDependencia = New SUControls.SULabel
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmVerbas.SuspendLayout()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdGrauDependencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtNascimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmDependente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdDependente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskSqContrato
        '
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numerica
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpButton = True
        Me.mskSqContrato.HelpContextID = 240030
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(309, 63)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.NenhumaSB
        Me.mskSqContrato.Size = New System.Drawing.Size(40, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'cmdFuncionarioProximo
        '
        Me.cmdFuncionarioProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioProximo.HelpContextID = 20700
        Me.cmdFuncionarioProximo.Image = CType(resources.GetObject("cmdFuncionarioProximo.Image"), System.Drawing.Image)
        Me.cmdFuncionarioProximo.Location = New System.Drawing.Point(264, 63)
        Me.cmdFuncionarioProximo.Name = "cmdFuncionarioProximo"
        Me.cmdFuncionarioProximo.Picture = CType(resources.GetObject("cmdFuncionarioProximo.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioProximo.TabIndex = 8
        Me.cmdFuncionarioProximo.TabStop = False
        Me.cmdFuncionarioProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioProximo.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioAnterior
        '
        Me.cmdFuncionarioAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioAnterior.HelpContextID = 20710
        Me.cmdFuncionarioAnterior.Image = CType(resources.GetObject("cmdFuncionarioAnterior.Image"), System.Drawing.Image)
        Me.cmdFuncionarioAnterior.Location = New System.Drawing.Point(248, 63)
        Me.cmdFuncionarioAnterior.Name = "cmdFuncionarioAnterior"
        Me.cmdFuncionarioAnterior.Picture = CType(resources.GetObject("cmdFuncionarioAnterior.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioAnterior.TabIndex = 9
        Me.cmdFuncionarioAnterior.TabStop = False
        Me.cmdFuncionarioAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioAnterior.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioPrimeiro
        '
        Me.cmdFuncionarioPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioPrimeiro.HelpContextID = 20720
        Me.cmdFuncionarioPrimeiro.Image = CType(resources.GetObject("cmdFuncionarioPrimeiro.Image"), System.Drawing.Image)
        Me.cmdFuncionarioPrimeiro.Location = New System.Drawing.Point(231, 63)
        Me.cmdFuncionarioPrimeiro.Name = "cmdFuncionarioPrimeiro"
        Me.cmdFuncionarioPrimeiro.Picture = CType(resources.GetObject("cmdFuncionarioPrimeiro.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioPrimeiro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioPrimeiro.TabIndex = 10
        Me.cmdFuncionarioPrimeiro.TabStop = False
        Me.cmdFuncionarioPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioPrimeiro.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioUltimo
        '
        Me.cmdFuncionarioUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioUltimo.HelpContextID = 20730
        Me.cmdFuncionarioUltimo.Image = CType(resources.GetObject("cmdFuncionarioUltimo.Image"), System.Drawing.Image)
        Me.cmdFuncionarioUltimo.Location = New System.Drawing.Point(280, 63)
        Me.cmdFuncionarioUltimo.Name = "cmdFuncionarioUltimo"
        Me.cmdFuncionarioUltimo.Picture = CType(resources.GetObject("cmdFuncionarioUltimo.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioUltimo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioUltimo.TabIndex = 42
        Me.cmdFuncionarioUltimo.TabStop = False
        Me.cmdFuncionarioUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioUltimo.UseVisualStyleBackColor = False
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.HelpContextID = 99290
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(353, 63)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 40
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'cmdPessoaProxima
        '
        Me.cmdPessoaProxima.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaProxima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaProxima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaProxima.HelpContextID = 10760
        Me.cmdPessoaProxima.Image = CType(resources.GetObject("cmdPessoaProxima.Image"), System.Drawing.Image)
        Me.cmdPessoaProxima.Location = New System.Drawing.Point(524, 40)
        Me.cmdPessoaProxima.Name = "cmdPessoaProxima"
        Me.cmdPessoaProxima.Picture = CType(resources.GetObject("cmdPessoaProxima.Picture"), System.Drawing.Image)
        Me.cmdPessoaProxima.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaProxima.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaProxima.TabIndex = 39
        Me.cmdPessoaProxima.TabStop = False
        Me.cmdPessoaProxima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaProxima.UseVisualStyleBackColor = False
        '
        'cmdPessoaAnterior
        '
        Me.cmdPessoaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaAnterior.HelpContextID = 10770
        Me.cmdPessoaAnterior.Image = CType(resources.GetObject("cmdPessoaAnterior.Image"), System.Drawing.Image)
        Me.cmdPessoaAnterior.Location = New System.Drawing.Point(508, 40)
        Me.cmdPessoaAnterior.Name = "cmdPessoaAnterior"
        Me.cmdPessoaAnterior.Picture = CType(resources.GetObject("cmdPessoaAnterior.Picture"), System.Drawing.Image)
        Me.cmdPessoaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaAnterior.TabIndex = 38
        Me.cmdPessoaAnterior.TabStop = False
        Me.cmdPessoaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPessoaPrimeira
        '
        Me.cmdPessoaPrimeira.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaPrimeira.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaPrimeira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaPrimeira.HelpContextID = 10780
        Me.cmdPessoaPrimeira.Image = CType(resources.GetObject("cmdPessoaPrimeira.Image"), System.Drawing.Image)
        Me.cmdPessoaPrimeira.Location = New System.Drawing.Point(492, 40)
        Me.cmdPessoaPrimeira.Name = "cmdPessoaPrimeira"
        Me.cmdPessoaPrimeira.Picture = CType(resources.GetObject("cmdPessoaPrimeira.Picture"), System.Drawing.Image)
        Me.cmdPessoaPrimeira.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaPrimeira.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaPrimeira.TabIndex = 37
        Me.cmdPessoaPrimeira.TabStop = False
        Me.cmdPessoaPrimeira.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaPrimeira.UseVisualStyleBackColor = False
        '
        'cmdPessoaUltima
        '
        Me.cmdPessoaUltima.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaUltima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaUltima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaUltima.HelpContextID = 10790
        Me.cmdPessoaUltima.Image = CType(resources.GetObject("cmdPessoaUltima.Image"), System.Drawing.Image)
        Me.cmdPessoaUltima.Location = New System.Drawing.Point(540, 40)
        Me.cmdPessoaUltima.Name = "cmdPessoaUltima"
        Me.cmdPessoaUltima.Picture = CType(resources.GetObject("cmdPessoaUltima.Picture"), System.Drawing.Image)
        Me.cmdPessoaUltima.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaUltima.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaUltima.TabIndex = 36
        Me.cmdPessoaUltima.TabStop = False
        Me.cmdPessoaUltima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaUltima.UseVisualStyleBackColor = False
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 240010
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(149, 40)
        Me.txtNmFuncionario.MaxLength = 30
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(347, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 240020
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(150, 63)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(83, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'optFeminino
        '
        Me.optFeminino.BackColor = System.Drawing.SystemColors.Control
        Me.optFeminino.Enabled = False
        Me.optFeminino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFeminino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFeminino.HelpContextID = 30070
        Me.optFeminino.Location = New System.Drawing.Point(278, 186)
        Me.optFeminino.Name = "optFeminino"
        Me.optFeminino.Size = New System.Drawing.Size(81, 18)
        Me.optFeminino.TabIndex = 22
        Me.optFeminino.TabStop = True
        Me.optFeminino.Text = "Femi&nino"
        Me.optFeminino.UseVisualStyleBackColor = False
        '
        'optMasculino
        '
        Me.optMasculino.BackColor = System.Drawing.SystemColors.Control
        Me.optMasculino.Enabled = False
        Me.optMasculino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMasculino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMasculino.HelpContextID = 30070
        Me.optMasculino.Location = New System.Drawing.Point(152, 186)
        Me.optMasculino.Name = "optMasculino"
        Me.optMasculino.Size = New System.Drawing.Size(87, 18)
        Me.optMasculino.TabIndex = 21
        Me.optMasculino.TabStop = True
        Me.optMasculino.Text = "&Masculino"
        Me.optMasculino.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroDependente
        '
        Me.cmdPrimeiroDependente.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroDependente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroDependente.HelpContextID = 3
        Me.cmdPrimeiroDependente.Image = CType(resources.GetObject("cmdPrimeiroDependente.Image"), System.Drawing.Image)
        Me.cmdPrimeiroDependente.Location = New System.Drawing.Point(195, 86)
        Me.cmdPrimeiroDependente.Name = "cmdPrimeiroDependente"
        Me.cmdPrimeiroDependente.Picture = CType(resources.GetObject("cmdPrimeiroDependente.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroDependente.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroDependente.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroDependente.TabIndex = 14
        Me.cmdPrimeiroDependente.TabStop = False
        Me.cmdPrimeiroDependente.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroDependente.UseVisualStyleBackColor = False
        '
        'cmdProximoDependente
        '
        Me.cmdProximoDependente.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoDependente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoDependente.HelpContextID = 5
        Me.cmdProximoDependente.Image = CType(resources.GetObject("cmdProximoDependente.Image"), System.Drawing.Image)
        Me.cmdProximoDependente.Location = New System.Drawing.Point(226, 86)
        Me.cmdProximoDependente.Name = "cmdProximoDependente"
        Me.cmdProximoDependente.Picture = CType(resources.GetObject("cmdProximoDependente.Picture"), System.Drawing.Image)
        Me.cmdProximoDependente.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoDependente.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoDependente.TabIndex = 16
        Me.cmdProximoDependente.TabStop = False
        Me.cmdProximoDependente.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoDependente.UseVisualStyleBackColor = False
        '
        'cmdDependenteAnterior
        '
        Me.cmdDependenteAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDependenteAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDependenteAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDependenteAnterior.HelpContextID = 4
        Me.cmdDependenteAnterior.Image = CType(resources.GetObject("cmdDependenteAnterior.Image"), System.Drawing.Image)
        Me.cmdDependenteAnterior.Location = New System.Drawing.Point(210, 86)
        Me.cmdDependenteAnterior.Name = "cmdDependenteAnterior"
        Me.cmdDependenteAnterior.Picture = CType(resources.GetObject("cmdDependenteAnterior.Picture"), System.Drawing.Image)
        Me.cmdDependenteAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdDependenteAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDependenteAnterior.TabIndex = 15
        Me.cmdDependenteAnterior.TabStop = False
        Me.cmdDependenteAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDependenteAnterior.UseVisualStyleBackColor = False
        '
        'cmdUltimoDependente
        '
        Me.cmdUltimoDependente.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoDependente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoDependente.HelpContextID = 6
        Me.cmdUltimoDependente.Image = CType(resources.GetObject("cmdUltimoDependente.Image"), System.Drawing.Image)
        Me.cmdUltimoDependente.Location = New System.Drawing.Point(242, 86)
        Me.cmdUltimoDependente.Name = "cmdUltimoDependente"
        Me.cmdUltimoDependente.Picture = CType(resources.GetObject("cmdUltimoDependente.Picture"), System.Drawing.Image)
        Me.cmdUltimoDependente.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoDependente.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoDependente.TabIndex = 17
        Me.cmdUltimoDependente.TabStop = False
        Me.cmdUltimoDependente.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoDependente.UseVisualStyleBackColor = False
        '
        'frmVerbas
        '
        Me.frmVerbas.BackColor = System.Drawing.SystemColors.Control
        Me.frmVerbas.Controls.Add(Me.mskdtFinal)
        Me.frmVerbas.Controls.Add(Me.mskdtInicio)
        Me.frmVerbas.Controls.Add(Me.cboMotivoFinal)
        Me.frmVerbas.Controls.Add(Me.cboMotivoInicio)
        Me.frmVerbas.Controls.Add(Me.lbldsTipo)
        Me.frmVerbas.Controls.Add(Me.Label1_001)
        Me.frmVerbas.Controls.Add(Me.Label1_000)
        Me.frmVerbas.Controls.Add(Me.Label7_001)
        Me.frmVerbas.Controls.Add(Me.Label7_000)
        Me.frmVerbas.Controls.Add(Me.Label7_011)
        Me.frmVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmVerbas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmVerbas.Location = New System.Drawing.Point(25, 206)
        Me.frmVerbas.Name = "frmVerbas"
        Me.frmVerbas.Size = New System.Drawing.Size(546, 146)
        Me.frmVerbas.TabIndex = 4
        Me.frmVerbas.TabStop = False
        Me.frmVerbas.Text = "Relação Dependência"
        '
        'mskdtFinal
        '
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpContextID = 240050
        Me.mskdtFinal.KeyPreview = True
        Me.mskdtFinal.Location = New System.Drawing.Point(453, 120)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.NenhumaSB
        Me.mskdtFinal.Size = New System.Drawing.Size(83, 20)
        Me.mskdtFinal.TabIndex = 7
        '
        'mskdtInicio
        '
        Me.mskdtInicio.ConsiderNullAsZero = False
        Me.mskdtInicio.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicio.HelpContextID = 240120
        Me.mskdtInicio.KeyPreview = True
        Me.mskdtInicio.Location = New System.Drawing.Point(453, 68)
        Me.mskdtInicio.Mask = "DD/MM/YYYY"
        Me.mskdtInicio.Name = "mskdtInicio"
        Me.mskdtInicio.Scrollbars = SUControls.SUMaskScrollbars.NenhumaSB
        Me.mskdtInicio.Size = New System.Drawing.Size(83, 20)
        Me.mskdtInicio.TabIndex = 5
        '
        'cboMotivoFinal
        '
        Me.cboMotivoFinal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMotivoFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMotivoFinal.HelpContextID = 240030
        Me.cboMotivoFinal.Location = New System.Drawing.Point(123, 118)
        Me.cboMotivoFinal.Name = "cboMotivoFinal"
        Me.cboMotivoFinal.Size = New System.Drawing.Size(264, 21)
        Me.cboMotivoFinal.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboMotivoFinal.TabIndex = 6
        '
        'cboMotivoInicio
        '
        Me.cboMotivoInicio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMotivoInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMotivoInicio.HelpContextID = 240110
        Me.cboMotivoInicio.Location = New System.Drawing.Point(123, 70)
        Me.cboMotivoInicio.Name = "cboMotivoInicio"
        Me.cboMotivoInicio.Size = New System.Drawing.Size(262, 21)
        Me.cboMotivoInicio.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboMotivoInicio.TabIndex = 4
        '
        'lbldsTipo
        '
        Me.lbldsTipo.BackColor = System.Drawing.Color.White
        Me.lbldsTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTipo.Location = New System.Drawing.Point(115, 30)
        Me.lbldsTipo.Name = "lbldsTipo"
        Me.lbldsTipo.Size = New System.Drawing.Size(421, 19)
        Me.lbldsTipo.TabIndex = 11
        '
        'Label1_001
        '
        Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_001.Location = New System.Drawing.Point(335, 121)
        Me.Label1_001.Name = "Label1_001"
        Me.Label1_001.Size = New System.Drawing.Size(117, 13)
        Me.Label1_001.TabIndex = 27
        Me.Label1_001.Text = "Data Final:"
        Me.Label1_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(335, 69)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(117, 13)
        Me.Label1_000.TabIndex = 34
        Me.Label1_000.Text = "Data Inicio:"
        Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7_001
        '
        Me.Label7_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label7_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7_001.Location = New System.Drawing.Point(3, 122)
        Me.Label7_001.Name = "Label7_001"
        Me.Label7_001.Size = New System.Drawing.Size(114, 13)
        Me.Label7_001.TabIndex = 12
        Me.Label7_001.Text = "Motivo Final Relação:"
        Me.Label7_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7_000
        '
        Me.Label7_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label7_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7_000.Location = New System.Drawing.Point(3, 74)
        Me.Label7_000.Name = "Label7_000"
        Me.Label7_000.Size = New System.Drawing.Size(116, 15)
        Me.Label7_000.TabIndex = 13
        Me.Label7_000.Text = "Motivo Início Relação:"
        Me.Label7_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7_011
        '
        Me.Label7_011.BackColor = System.Drawing.SystemColors.Control
        Me.Label7_011.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7_011.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7_011.Location = New System.Drawing.Point(5, 29)
        Me.Label7_011.Name = "Label7_011"
        Me.Label7_011.Size = New System.Drawing.Size(106, 13)
        Me.Label7_011.TabIndex = 23
        Me.Label7_011.Text = "Tipo Dependência:"
        Me.Label7_011.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskcdGrauDependencia
        '
        Me.mskcdGrauDependencia.ConsiderNullAsZero = False
        Me.mskcdGrauDependencia.DataType = SUControls.SUMaskDataType.Numerica
        Me.mskcdGrauDependencia.Enabled = False
        Me.mskcdGrauDependencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrauDependencia.HelpContextID = 30060
        Me.mskcdGrauDependencia.KeyPreview = True
        Me.mskcdGrauDependencia.Location = New System.Drawing.Point(148, 158)
        Me.mskcdGrauDependencia.Mask = "##"
        Me.mskcdGrauDependencia.Name = "mskcdGrauDependencia"
        Me.mskcdGrauDependencia.Scrollbars = SUControls.SUMaskScrollbars.NenhumaSB
        Me.mskcdGrauDependencia.Size = New System.Drawing.Size(24, 20)
        Me.mskcdGrauDependencia.TabIndex = 20
        '
        'mskDtNascimento
        '
        Me.mskDtNascimento.ConsiderNullAsZero = False
        Me.mskDtNascimento.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtNascimento.Enabled = False
        Me.mskDtNascimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtNascimento.HelpContextID = 30050
        Me.mskDtNascimento.KeyPreview = True
        Me.mskDtNascimento.Location = New System.Drawing.Point(148, 134)
        Me.mskDtNascimento.Mask = "DD/MM/YYYY"
        Me.mskDtNascimento.Name = "mskDtNascimento"
        Me.mskDtNascimento.Scrollbars = SUControls.SUMaskScrollbars.NenhumaSB
        Me.mskDtNascimento.Size = New System.Drawing.Size(83, 20)
        Me.mskDtNascimento.TabIndex = 19
        '
        'txtNmDependente
        '
        Me.txtNmDependente.ConsiderNullAsZero = False
        Me.txtNmDependente.Enabled = False
        Me.txtNmDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmDependente.HelpContextID = 30040
        Me.txtNmDependente.KeyPreview = True
        Me.txtNmDependente.Location = New System.Drawing.Point(148, 110)
        Me.txtNmDependente.MaxLength = 30
        Me.txtNmDependente.Name = "txtNmDependente"
        Me.txtNmDependente.Size = New System.Drawing.Size(330, 20)
        Me.txtNmDependente.TabIndex = 18
        '
        'mskCdDependente
        '
        Me.mskCdDependente.ConsiderNullAsZero = False
        Me.mskCdDependente.DataType = SUControls.SUMaskDataType.Numerica
        Me.mskCdDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdDependente.HelpButton = True
        Me.mskCdDependente.HelpContextID = 240040
        Me.mskCdDependente.KeyPreview = True
        Me.mskCdDependente.Location = New System.Drawing.Point(149, 86)
        Me.mskCdDependente.Mask = "###"
        Me.mskCdDependente.Name = "mskCdDependente"
        Me.mskCdDependente.Scrollbars = SUControls.SUMaskScrollbars.NenhumaSB
        Me.mskCdDependente.Size = New System.Drawing.Size(49, 20)
        Me.mskCdDependente.TabIndex = 3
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(569, 39)
        Me.sbbButtonBar.TabIndex = 35
        '
        'cboTipo
        '
        Me.cboTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipo.HelpContextID = 240110
        Me.cboTipo.Location = New System.Drawing.Point(155, 226)
        Me.cboTipo.Name = "cboTipo"
        Me.cboTipo.Size = New System.Drawing.Size(271, 21)
        Me.cboTipo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipo.TabIndex = 41
        Me.cboTipo.Visible = False
        '
        'LabelMatricula_000
        '
        Me.LabelMatricula_000.AutoSize = True
        Me.LabelMatricula_000.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelMatricula_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula_000.Location = New System.Drawing.Point(45, 65)
        Me.LabelMatricula_000.Name = "LabelMatricula_000"
        Me.LabelMatricula_000.Size = New System.Drawing.Size(100, 13)
        Me.LabelMatricula_000.TabIndex = 25
        Me.LabelMatricula_000.Text = "Matrícula/Contrato:"
        Me.LabelMatricula_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(101, 42)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(45, 13)
        Me.LabelPessoa_053.TabIndex = 26
        Me.LabelPessoa_053.Text = "Pessoa:"
        Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_010
        '
        Me.Label1_010.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_010.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_010.Location = New System.Drawing.Point(28, 89)
        Me.Label1_010.Name = "Label1_010"
        Me.Label1_010.Size = New System.Drawing.Size(117, 13)
        Me.Label1_010.TabIndex = 24
        Me.Label1_010.Text = "Dependente:"
        Me.Label1_010.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_005
        '
        Me.Label1_005.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_005.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_005.Location = New System.Drawing.Point(25, 187)
        Me.Label1_005.Name = "Label1_005"
        Me.Label1_005.Size = New System.Drawing.Size(117, 13)
        Me.Label1_005.TabIndex = 28
        Me.Label1_005.Text = "Sexo:"
        Me.Label1_005.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_004
        '
        Me.Label1_004.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_004.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_004.Location = New System.Drawing.Point(16, 161)
        Me.Label1_004.Name = "Label1_004"
        Me.Label1_004.Size = New System.Drawing.Size(131, 13)
        Me.Label1_004.TabIndex = 29
        Me.Label1_004.Text = "Relação Dependência:"
        Me.Label1_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_003
        '
        Me.Label1_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_003.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_003.Location = New System.Drawing.Point(30, 135)
        Me.Label1_003.Name = "Label1_003"
        Me.Label1_003.Size = New System.Drawing.Size(117, 13)
        Me.Label1_003.TabIndex = 32
        Me.Label1_003.Text = "Data Nascimento:"
        Me.Label1_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_002
        '
        Me.Label1_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_002.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_002.Location = New System.Drawing.Point(28, 111)
        Me.Label1_002.Name = "Label1_002"
        Me.Label1_002.Size = New System.Drawing.Size(117, 13)
        Me.Label1_002.TabIndex = 33
        Me.Label1_002.Text = "Nome:"
        Me.Label1_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsGrauDependencia
        '
        Me.lblDsGrauDependencia.BackColor = System.Drawing.Color.White
        Me.lblDsGrauDependencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsGrauDependencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsGrauDependencia.Location = New System.Drawing.Point(192, 159)
        Me.lblDsGrauDependencia.Name = "lblDsGrauDependencia"
        Me.lblDsGrauDependencia.Size = New System.Drawing.Size(329, 19)
        Me.lblDsGrauDependencia.TabIndex = 30
        '
        'frmSiprevDependente
        '
        Me.AutoRedraw = True
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(569, 353)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.cmdFuncionarioProximo)
        Me.Controls.Add(Me.cmdFuncionarioAnterior)
        Me.Controls.Add(Me.cmdFuncionarioPrimeiro)
        Me.Controls.Add(Me.cmdFuncionarioUltimo)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.cmdPessoaProxima)
        Me.Controls.Add(Me.cmdPessoaAnterior)
        Me.Controls.Add(Me.cmdPessoaPrimeira)
        Me.Controls.Add(Me.cmdPessoaUltima)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.optFeminino)
        Me.Controls.Add(Me.optMasculino)
        Me.Controls.Add(Me.cmdPrimeiroDependente)
        Me.Controls.Add(Me.cmdProximoDependente)
        Me.Controls.Add(Me.cmdDependenteAnterior)
        Me.Controls.Add(Me.cmdUltimoDependente)
        Me.Controls.Add(Me.frmVerbas)
        Me.Controls.Add(Me.mskcdGrauDependencia)
        Me.Controls.Add(Me.mskDtNascimento)
        Me.Controls.Add(Me.txtNmDependente)
        Me.Controls.Add(Me.mskCdDependente)
        Me.Controls.Add(Me.cboTipo)
        Me.Controls.Add(Me.LabelMatricula_000)
        Me.Controls.Add(Me.LabelPessoa_053)
        Me.Controls.Add(Me.Label1_010)
        Me.Controls.Add(Me.Label1_005)
        Me.Controls.Add(Me.Label1_004)
        Me.Controls.Add(Me.Label1_003)
        Me.Controls.Add(Me.Label1_002)
        Me.Controls.Add(Me.lblDsGrauDependencia)
        Me.HelpContextID = 240000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(153, 192)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSiprevDependente"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Dependente SIPREV"
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmVerbas.ResumeLayout(False)
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdGrauDependencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtNascimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmDependente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdDependente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public Label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public Label7 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public LabelMatricula As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public LabelPessoa As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents cmdFuncionarioProximo As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioAnterior As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioPrimeiro As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioUltimo As SUControls.SUFocusButton
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents cmdPessoaProxima As SUControls.SUFocusButton
    Public WithEvents cmdPessoaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPessoaPrimeira As SUControls.SUFocusButton
    Public WithEvents cmdPessoaUltima As SUControls.SUFocusButton
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents optFeminino As SUControls.SUOptionButton
    Public WithEvents optMasculino As SUControls.SUOptionButton
    Public WithEvents cmdPrimeiroDependente As SUControls.SUFocusButton
    Public WithEvents cmdProximoDependente As SUControls.SUFocusButton
    Public WithEvents cmdDependenteAnterior As SUControls.SUFocusButton
    Public WithEvents cmdUltimoDependente As SUControls.SUFocusButton
    Public WithEvents frmVerbas As SUControls.SUFrame
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents mskdtInicio As SUControls.SUMask
    Public WithEvents cboMotivoFinal As SUControls.SUComboBox
    Public WithEvents cboMotivoInicio As SUControls.SUComboBox
    Public WithEvents lbldsTipo As SUControls.SULabel
    Public WithEvents Label1_001 As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel
    Public WithEvents Label7_001 As SUControls.SULabel
    Public WithEvents Label7_000 As SUControls.SULabel
    Public WithEvents Label7_011 As SUControls.SULabel
    Public WithEvents mskcdGrauDependencia As SUControls.SUMask
    Public WithEvents mskDtNascimento As SUControls.SUMask
    Public WithEvents txtNmDependente As SUControls.SUMask
    Public WithEvents mskCdDependente As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cboTipo As SUControls.SUComboBox
    Public WithEvents LabelMatricula_000 As SUControls.SULabel
    Public WithEvents LabelPessoa_053 As SUControls.SULabel
    Public WithEvents Label1_010 As SUControls.SULabel
    Public WithEvents Label1_005 As SUControls.SULabel
    Public WithEvents Label1_004 As SUControls.SULabel
    Public WithEvents Label1_003 As SUControls.SULabel
    Public WithEvents Label1_002 As SUControls.SULabel
    Public WithEvents lblDsGrauDependencia As SUControls.SULabel
End Class

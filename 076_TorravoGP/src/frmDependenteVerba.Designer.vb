<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDependenteVerba
    Inherits frmBase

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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDependenteVerba))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.optFeminino = New SUControls.SUOptionButton()
        Me.optMasculino = New SUControls.SUOptionButton()
        Me.cmdPrimeiroDependente = New SUControls.SUFocusButton()
        Me.cmdProximoDependente = New SUControls.SUFocusButton()
        Me.cmdDependenteAnterior = New SUControls.SUFocusButton()
        Me.cmdUltimoDependente = New SUControls.SUFocusButton()
        Me.frmVerbas = New SUControls.SUFrame()
        Me.grdRegistros = New SUControls.SUGrid()
        Me.cboinProporcionalInicio = New SUControls.SUComboBox()
        Me.mskNrIdadeLimite = New SUControls.SUMask()
        Me.mskCdVerba = New SUControls.SUMask()
        Me.mskdtSuspensao = New SUControls.SUMask()
        Me.Label1_001 = New SUControls.SULabel()
        Me.Label1_000 = New SUControls.SULabel()
        Me.Label1_007 = New SUControls.SULabel()
        Me.Label1_006 = New SUControls.SULabel()
        Me.mskcdGrauDependencia = New SUControls.SUMask()
        Me.mskDtNascimento = New SUControls.SUMask()
        Me.txtNmDependente = New SUControls.SUMask()
        Me.mskCdDependente = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.LabelPessoa_053 = New SUControls.SULabel()
        Me.Label1_005 = New SUControls.SULabel()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmVerbas.SuspendLayout()
        CType(Me.grdRegistros, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrIdadeLimite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtSuspensao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdGrauDependencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtNascimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmDependente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdDependente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Integer
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(241, 63)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskSqContrato.Size = New System.Drawing.Size(76, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(333, 63)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 21
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(88, 40)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(80, 63)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'optFeminino
        '
        Me.optFeminino.BackColor = System.Drawing.SystemColors.Control
        Me.optFeminino.Enabled = False
        Me.optFeminino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFeminino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFeminino.Location = New System.Drawing.Point(266, 186)
        Me.optFeminino.Name = "optFeminino"
        Me.optFeminino.Size = New System.Drawing.Size(81, 18)
        Me.optFeminino.TabIndex = 14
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
        Me.optMasculino.Location = New System.Drawing.Point(142, 186)
        Me.optMasculino.Name = "optMasculino"
        Me.optMasculino.Size = New System.Drawing.Size(87, 18)
        Me.optMasculino.TabIndex = 13
        Me.optMasculino.TabStop = True
        Me.optMasculino.Text = "&Masculino"
        Me.optMasculino.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroDependente
        '
        Me.cmdPrimeiroDependente.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroDependente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroDependente.Image = CType(resources.GetObject("cmdPrimeiroDependente.Image"), System.Drawing.Image)
        Me.cmdPrimeiroDependente.Location = New System.Drawing.Point(186, 86)
        Me.cmdPrimeiroDependente.Name = "cmdPrimeiroDependente"
        Me.cmdPrimeiroDependente.Picture = CType(resources.GetObject("cmdPrimeiroDependente.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroDependente.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroDependente.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroDependente.TabIndex = 5
        Me.cmdPrimeiroDependente.TabStop = False
        Me.cmdPrimeiroDependente.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroDependente.UseVisualStyleBackColor = False
        '
        'cmdProximoDependente
        '
        Me.cmdProximoDependente.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoDependente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoDependente.Image = CType(resources.GetObject("cmdProximoDependente.Image"), System.Drawing.Image)
        Me.cmdProximoDependente.Location = New System.Drawing.Point(220, 86)
        Me.cmdProximoDependente.Name = "cmdProximoDependente"
        Me.cmdProximoDependente.Picture = CType(resources.GetObject("cmdProximoDependente.Picture"), System.Drawing.Image)
        Me.cmdProximoDependente.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoDependente.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoDependente.TabIndex = 7
        Me.cmdProximoDependente.TabStop = False
        Me.cmdProximoDependente.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoDependente.UseVisualStyleBackColor = False
        '
        'cmdDependenteAnterior
        '
        Me.cmdDependenteAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDependenteAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDependenteAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDependenteAnterior.Image = CType(resources.GetObject("cmdDependenteAnterior.Image"), System.Drawing.Image)
        Me.cmdDependenteAnterior.Location = New System.Drawing.Point(203, 86)
        Me.cmdDependenteAnterior.Name = "cmdDependenteAnterior"
        Me.cmdDependenteAnterior.Picture = CType(resources.GetObject("cmdDependenteAnterior.Picture"), System.Drawing.Image)
        Me.cmdDependenteAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdDependenteAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdDependenteAnterior.TabIndex = 6
        Me.cmdDependenteAnterior.TabStop = False
        Me.cmdDependenteAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDependenteAnterior.UseVisualStyleBackColor = False
        '
        'cmdUltimoDependente
        '
        Me.cmdUltimoDependente.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoDependente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoDependente.Image = CType(resources.GetObject("cmdUltimoDependente.Image"), System.Drawing.Image)
        Me.cmdUltimoDependente.Location = New System.Drawing.Point(237, 86)
        Me.cmdUltimoDependente.Name = "cmdUltimoDependente"
        Me.cmdUltimoDependente.Picture = CType(resources.GetObject("cmdUltimoDependente.Picture"), System.Drawing.Image)
        Me.cmdUltimoDependente.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoDependente.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoDependente.TabIndex = 8
        Me.cmdUltimoDependente.TabStop = False
        Me.cmdUltimoDependente.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoDependente.UseVisualStyleBackColor = False
        '
        'frmVerbas
        '
        Me.frmVerbas.BackColor = System.Drawing.SystemColors.Control
        Me.frmVerbas.Controls.Add(Me.grdRegistros)
        Me.frmVerbas.Controls.Add(Me.cboinProporcionalInicio)
        Me.frmVerbas.Controls.Add(Me.mskNrIdadeLimite)
        Me.frmVerbas.Controls.Add(Me.mskCdVerba)
        Me.frmVerbas.Controls.Add(Me.mskdtSuspensao)
        Me.frmVerbas.Controls.Add(Me.Label1_001)
        Me.frmVerbas.Controls.Add(Me.Label1_000)
        Me.frmVerbas.Controls.Add(Me.Label1_007)
        Me.frmVerbas.Controls.Add(Me.Label1_006)
        Me.frmVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmVerbas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmVerbas.Location = New System.Drawing.Point(136, 210)
        Me.frmVerbas.Name = "frmVerbas"
        Me.frmVerbas.Size = New System.Drawing.Size(451, 146)
        Me.frmVerbas.TabIndex = 15
        Me.frmVerbas.TabStop = False
        Me.frmVerbas.Text = "Verbas"
        '
        'grdRegistros
        '
        Me.grdRegistros.AutoRedraw = True
        Me.grdRegistros.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.grdRegistros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdRegistros.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Vertical
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Editable = True
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Vertical
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.grdRegistros.Layouts.Add(SuGridLayout1)
        Me.grdRegistros.Location = New System.Drawing.Point(8, 61)
        Me.grdRegistros.Name = "grdRegistros"
        Me.grdRegistros.Size = New System.Drawing.Size(435, 70)
        Me.grdRegistros.TabIndex = 34
        Me.grdRegistros.UserLayout = False
        '
        'cboinProporcionalInicio
        '
        Me.cboinProporcionalInicio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboinProporcionalInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboinProporcionalInicio.Location = New System.Drawing.Point(271, 33)
        Me.cboinProporcionalInicio.Name = "cboinProporcionalInicio"
        Me.cboinProporcionalInicio.Size = New System.Drawing.Size(49, 21)
        Me.cboinProporcionalInicio.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboinProporcionalInicio.TabIndex = 17
        '
        'mskNrIdadeLimite
        '
        Me.mskNrIdadeLimite.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrIdadeLimite.ConsiderNullAsZero = False
        Me.mskNrIdadeLimite.DataType = SUControls.SUMaskDataType.Integer
        Me.mskNrIdadeLimite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrIdadeLimite.KeyPreview = True
        Me.mskNrIdadeLimite.Location = New System.Drawing.Point(224, 35)
        Me.mskNrIdadeLimite.Mask = "##"
        Me.mskNrIdadeLimite.Name = "mskNrIdadeLimite"
        Me.mskNrIdadeLimite.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskNrIdadeLimite.Size = New System.Drawing.Size(22, 20)
        Me.mskNrIdadeLimite.TabIndex = 16
        '
        'mskCdVerba
        '
        Me.mskCdVerba.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdVerba.ConsiderNullAsZero = False
        Me.mskCdVerba.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdVerba.DescriptionLength = 12
        Me.mskCdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba.HelpButton = True
        Me.mskCdVerba.KeyPreview = True
        Me.mskCdVerba.Location = New System.Drawing.Point(10, 35)
        Me.mskCdVerba.Mask = "###0"
        Me.mskCdVerba.Name = "mskCdVerba"
        Me.mskCdVerba.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskCdVerba.Size = New System.Drawing.Size(197, 20)
        Me.mskCdVerba.TabIndex = 15
        '
        'mskdtSuspensao
        '
        Me.mskdtSuspensao.ConsiderNullAsZero = False
        Me.mskdtSuspensao.DataType = SUControls.SUMaskDataType.DateNoValidate
        Me.mskdtSuspensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtSuspensao.KeyPreview = True
        Me.mskdtSuspensao.Location = New System.Drawing.Point(360, 34)
        Me.mskdtSuspensao.Mask = "DD/MM/YYYY"
        Me.mskdtSuspensao.Name = "mskdtSuspensao"
        Me.mskdtSuspensao.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskdtSuspensao.Size = New System.Drawing.Size(83, 21)
        Me.mskdtSuspensao.TabIndex = 18
        '
        'Label1_001
        '
        Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_001.Location = New System.Drawing.Point(344, 20)
        Me.Label1_001.Name = "Label1_001"
        Me.Label1_001.Size = New System.Drawing.Size(103, 13)
        Me.Label1_001.TabIndex = 33
        Me.Label1_001.Text = "Data de Suspensão"
        Me.Label1_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(265, 19)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(68, 13)
        Me.Label1_000.TabIndex = 32
        Me.Label1_000.Text = "Prop. Início"
        '
        'Label1_007
        '
        Me.Label1_007.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_007.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_007.Location = New System.Drawing.Point(164, 20)
        Me.Label1_007.Name = "Label1_007"
        Me.Label1_007.Size = New System.Drawing.Size(86, 13)
        Me.Label1_007.TabIndex = 26
        Me.Label1_007.Text = "Idade Limite"
        Me.Label1_007.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_006
        '
        Me.Label1_006.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_006.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_006.Location = New System.Drawing.Point(12, 20)
        Me.Label1_006.Name = "Label1_006"
        Me.Label1_006.Size = New System.Drawing.Size(36, 13)
        Me.Label1_006.TabIndex = 27
        Me.Label1_006.Text = "Verba"
        Me.Label1_006.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskcdGrauDependencia
        '
        Me.mskcdGrauDependencia.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdGrauDependencia.Caption = "Relação de Dependência:"
        Me.mskcdGrauDependencia.ConsiderNullAsZero = False
        Me.mskcdGrauDependencia.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdGrauDependencia.DescriptionLength = 30
        Me.mskcdGrauDependencia.Enabled = False
        Me.mskcdGrauDependencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrauDependencia.HelpButton = True
        Me.mskcdGrauDependencia.KeyPreview = True
        Me.mskcdGrauDependencia.Location = New System.Drawing.Point(0, 158)
        Me.mskcdGrauDependencia.Mask = "##"
        Me.mskcdGrauDependencia.Name = "mskcdGrauDependencia"
        Me.mskcdGrauDependencia.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdGrauDependencia.Size = New System.Drawing.Size(514, 20)
        Me.mskcdGrauDependencia.TabIndex = 11
        '
        'mskDtNascimento
        '
        Me.mskDtNascimento.Caption = "Data de Nascimento:"
        Me.mskDtNascimento.ConsiderNullAsZero = False
        Me.mskDtNascimento.DataType = SUControls.SUMaskDataType.DateNoValidate
        Me.mskDtNascimento.Enabled = False
        Me.mskDtNascimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtNascimento.KeyPreview = True
        Me.mskDtNascimento.Location = New System.Drawing.Point(28, 134)
        Me.mskDtNascimento.Mask = "DD/MM/YYYY"
        Me.mskDtNascimento.Name = "mskDtNascimento"
        Me.mskDtNascimento.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskDtNascimento.Size = New System.Drawing.Size(191, 20)
        Me.mskDtNascimento.TabIndex = 10
        '
        'txtNmDependente
        '
        Me.txtNmDependente.Caption = "Nome:"
        Me.txtNmDependente.ConsiderNullAsZero = False
        Me.txtNmDependente.Enabled = False
        Me.txtNmDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmDependente.KeyPreview = True
        Me.txtNmDependente.Location = New System.Drawing.Point(96, 110)
        Me.txtNmDependente.MaxLength = 30
        Me.txtNmDependente.Name = "txtNmDependente"
        Me.txtNmDependente.Size = New System.Drawing.Size(410, 20)
        Me.txtNmDependente.TabIndex = 9
        '
        'mskCdDependente
        '
        Me.mskCdDependente.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdDependente.Caption = "Dependente:"
        Me.mskCdDependente.ConsiderNullAsZero = False
        Me.mskCdDependente.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdDependente.HelpButton = True
        Me.mskCdDependente.KeyPreview = True
        Me.mskCdDependente.Location = New System.Drawing.Point(64, 86)
        Me.mskCdDependente.Mask = "###"
        Me.mskCdDependente.Name = "mskCdDependente"
        Me.mskCdDependente.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskCdDependente.Size = New System.Drawing.Size(121, 20)
        Me.mskCdDependente.TabIndex = 3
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
        SuButtonBarButton4.AccessKey = "C"
        SuButtonBarButton4.Enabled = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Copia"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(598, 39)
        Me.sbbButtonBar.TabIndex = 30
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(89, 42)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(45, 13)
        Me.LabelPessoa_053.TabIndex = 25
        Me.LabelPessoa_053.Text = "Pessoa:"
        Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_005
        '
        Me.Label1_005.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_005.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_005.Location = New System.Drawing.Point(18, 187)
        Me.Label1_005.Name = "Label1_005"
        Me.Label1_005.Size = New System.Drawing.Size(117, 13)
        Me.Label1_005.TabIndex = 28
        Me.Label1_005.Text = "Sexo:"
        Me.Label1_005.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmDependenteVerba
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(598, 358)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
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
        Me.Controls.Add(Me.LabelPessoa_053)
        Me.Controls.Add(Me.Label1_005)
        Me.HelpContextID = 448000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(248, 284)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDependenteVerba"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Dependente(Verba)"
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmVerbas.ResumeLayout(False)
        CType(Me.grdRegistros, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrIdadeLimite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtSuspensao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdGrauDependencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtNascimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmDependente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdDependente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents optFeminino As SUControls.SUOptionButton
    Public WithEvents optMasculino As SUControls.SUOptionButton
    Public WithEvents cmdPrimeiroDependente As SUControls.SUFocusButton
    Public WithEvents cmdProximoDependente As SUControls.SUFocusButton
    Public WithEvents cmdDependenteAnterior As SUControls.SUFocusButton
    Public WithEvents cmdUltimoDependente As SUControls.SUFocusButton
    Public WithEvents frmVerbas As SUControls.SUFrame
    Public WithEvents grdRegistros As SUControls.SUGrid
    Public WithEvents cboinProporcionalInicio As SUControls.SUComboBox
    Public WithEvents mskNrIdadeLimite As SUControls.SUMask
    Public WithEvents mskCdVerba As SUControls.SUMask
    Public WithEvents mskdtSuspensao As SUControls.SUMask
    Public WithEvents Label1_001 As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel
    Public WithEvents Label1_007 As SUControls.SULabel
    Public WithEvents Label1_006 As SUControls.SULabel
    Public WithEvents mskcdGrauDependencia As SUControls.SUMask
    Public WithEvents mskDtNascimento As SUControls.SUMask
    Public WithEvents txtNmDependente As SUControls.SUMask
    Public WithEvents mskCdDependente As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents LabelPessoa_053 As SUControls.SULabel
    Public WithEvents Label1_005 As SUControls.SULabel

End Class

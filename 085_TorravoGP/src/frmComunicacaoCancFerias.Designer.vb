<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmComunicacaoCancFerias
    Inherits Torravo.GP.frmBase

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
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmComunicacaoCancFerias))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.chkClassificaPorLotacao = New SUControls.SUCheckBox
        Me.chkEmiteFormatador = New SUControls.SUCheckBox
        Me.mskNivelLotacao = New SUControls.SUMask
        Me.mskTextoParaDepartamento = New SUControls.SUMask
        Me.mskDtBase = New SUControls.SUMask
        Me.mskCdTexto = New SUControls.SUMask
        Me.mskDtComunicacao = New SUControls.SUMask
        Me.frmIndividual = New SUControls.SUFrame
        Me.mskSqContrato = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.mskNrDiasFalta = New SUControls.SUMask
        Me.optProgramadas = New SUControls.SUOptionButton
        Me.optIndividual = New SUControls.SUOptionButton
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.mskNivelLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTextoParaDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtComunicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmIndividual.SuspendLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrDiasFalta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkClassificaPorLotacao
        '
        Me.chkClassificaPorLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkClassificaPorLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClassificaPorLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClassificaPorLotacao.Location = New System.Drawing.Point(168, 200)
        Me.chkClassificaPorLotacao.Name = "chkClassificaPorLotacao"
        Me.chkClassificaPorLotacao.Size = New System.Drawing.Size(266, 18)
        Me.chkClassificaPorLotacao.TabIndex = 8
        Me.chkClassificaPorLotacao.Text = "Emite &Ordenado por Lotação"
        Me.chkClassificaPorLotacao.UseVisualStyleBackColor = False
        '
        'chkEmiteFormatador
        '
        Me.chkEmiteFormatador.BackColor = System.Drawing.SystemColors.Control
        Me.chkEmiteFormatador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmiteFormatador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmiteFormatador.Location = New System.Drawing.Point(252, 78)
        Me.chkEmiteFormatador.Name = "chkEmiteFormatador"
        Me.chkEmiteFormatador.Size = New System.Drawing.Size(266, 18)
        Me.chkEmiteFormatador.TabIndex = 4
        Me.chkEmiteFormatador.Text = "E&mite no Formatador de Documentos"
        Me.chkEmiteFormatador.UseVisualStyleBackColor = False
        '
        'mskNivelLotacao
        '
        Me.mskNivelLotacao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNivelLotacao.Caption = "Nível de Lotação:"
        Me.mskNivelLotacao.ConsiderNullAsZero = False
        Me.mskNivelLotacao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNivelLotacao.DescriptionLength = 30
        Me.mskNivelLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNivelLotacao.HelpButton = True
        Me.mskNivelLotacao.KeyPreview = True
        Me.mskNivelLotacao.Location = New System.Drawing.Point(51, 177)
        Me.mskNivelLotacao.Mask = "##"
        Me.mskNivelLotacao.Name = "mskNivelLotacao"
        Me.mskNivelLotacao.Size = New System.Drawing.Size(487, 20)
        Me.mskNivelLotacao.TabIndex = 7
        '
        'mskTextoParaDepartamento
        '
        Me.mskTextoParaDepartamento.Caption = "Texto para o Departamento:"
        Me.mskTextoParaDepartamento.ConsiderNullAsZero = False
        Me.mskTextoParaDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTextoParaDepartamento.KeyPreview = True
        Me.mskTextoParaDepartamento.Location = New System.Drawing.Point(3, 153)
        Me.mskTextoParaDepartamento.MaxLength = 44
        Me.mskTextoParaDepartamento.Name = "mskTextoParaDepartamento"
        Me.mskTextoParaDepartamento.Size = New System.Drawing.Size(417, 20)
        Me.mskTextoParaDepartamento.TabIndex = 6
        '
        'mskDtBase
        '
        Me.mskDtBase.Caption = "Mês/Ano:"
        Me.mskDtBase.ConsiderNullAsZero = False
        Me.mskDtBase.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtBase.Enabled = False
        Me.mskDtBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtBase.KeyPreview = True
        Me.mskDtBase.Location = New System.Drawing.Point(91, 103)
        Me.mskDtBase.Mask = "MM/YYYY"
        Me.mskDtBase.Name = "mskDtBase"
        Me.mskDtBase.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtBase.Size = New System.Drawing.Size(117, 20)
        Me.mskDtBase.TabIndex = 3
        '
        'mskCdTexto
        '
        Me.mskCdTexto.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdTexto.Caption = "Texto:"
        Me.mskCdTexto.ConsiderNullAsZero = False
        Me.mskCdTexto.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdTexto.DescriptionLength = 34
        Me.mskCdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTexto.HelpButton = True
        Me.mskCdTexto.KeyPreview = True
        Me.mskCdTexto.Location = New System.Drawing.Point(107, 129)
        Me.mskCdTexto.Mask = "##0"
        Me.mskCdTexto.Name = "mskCdTexto"
        Me.mskCdTexto.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdTexto.Size = New System.Drawing.Size(477, 20)
        Me.mskCdTexto.TabIndex = 5
        '
        'mskDtComunicacao
        '
        Me.mskDtComunicacao.Caption = "Data da Comunicação:"
        Me.mskDtComunicacao.ConsiderNullAsZero = False
        Me.mskDtComunicacao.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtComunicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtComunicacao.KeyPreview = True
        Me.mskDtComunicacao.Location = New System.Drawing.Point(28, 76)
        Me.mskDtComunicacao.Mask = "DD/MM/YYYY"
        Me.mskDtComunicacao.Name = "mskDtComunicacao"
        Me.mskDtComunicacao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtComunicacao.Size = New System.Drawing.Size(203, 21)
        Me.mskDtComunicacao.TabIndex = 2
        '
        'frmIndividual
        '
        Me.frmIndividual.BackColor = System.Drawing.SystemColors.Control
        Me.frmIndividual.Controls.Add(Me.mskSqContrato)
        Me.frmIndividual.Controls.Add(Me.txtNmFuncionario)
        Me.frmIndividual.Controls.Add(Me.txtCdMatricula)
        Me.frmIndividual.Controls.Add(Me.mskNrDiasFalta)
        Me.frmIndividual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmIndividual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmIndividual.Location = New System.Drawing.Point(3, 217)
        Me.frmIndividual.Name = "frmIndividual"
        Me.frmIndividual.Size = New System.Drawing.Size(625, 102)
        Me.frmIndividual.TabIndex = 9
        Me.frmIndividual.TabStop = False
        Me.frmIndividual.Visible = False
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
        Me.mskSqContrato.Location = New System.Drawing.Point(248, 44)
        Me.mskSqContrato.Mask = "#0"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskSqContrato.Size = New System.Drawing.Size(78, 20)
        Me.mskSqContrato.TabIndex = 20
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(94, 16)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(434, 20)
        Me.txtNmFuncionario.TabIndex = 10
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(86, 44)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 15
        '
        'mskNrDiasFalta
        '
        Me.mskNrDiasFalta.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrDiasFalta.Caption = "Dias de Faltas:"
        Me.mskNrDiasFalta.ConsiderNullAsZero = False
        Me.mskNrDiasFalta.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrDiasFalta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrDiasFalta.KeyPreview = True
        Me.mskNrDiasFalta.Location = New System.Drawing.Point(62, 71)
        Me.mskNrDiasFalta.Mask = "#0"
        Me.mskNrDiasFalta.Name = "mskNrDiasFalta"
        Me.mskNrDiasFalta.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskNrDiasFalta.SelectionMode = SUControls.SUMaskSelectionMode.Numeric
        Me.mskNrDiasFalta.Size = New System.Drawing.Size(103, 20)
        Me.mskNrDiasFalta.TabIndex = 22
        '
        'optProgramadas
        '
        Me.optProgramadas.BackColor = System.Drawing.SystemColors.Control
        Me.optProgramadas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optProgramadas.Checked = True
        Me.optProgramadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optProgramadas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProgramadas.Location = New System.Drawing.Point(69, 43)
        Me.optProgramadas.Name = "optProgramadas"
        Me.optProgramadas.Size = New System.Drawing.Size(115, 23)
        Me.optProgramadas.TabIndex = 0
        Me.optProgramadas.TabStop = True
        Me.optProgramadas.Text = "       &Programadas"
        Me.optProgramadas.UseVisualStyleBackColor = False
        '
        'optIndividual
        '
        Me.optIndividual.BackColor = System.Drawing.SystemColors.Control
        Me.optIndividual.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optIndividual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIndividual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIndividual.Location = New System.Drawing.Point(196, 43)
        Me.optIndividual.Name = "optIndividual"
        Me.optIndividual.Size = New System.Drawing.Size(133, 23)
        Me.optIndividual.TabIndex = 1
        Me.optIndividual.TabStop = True
        Me.optIndividual.Text = "                 I&ndividuais"
        Me.optIndividual.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(634, 39)
        Me.sbbButtonBar.TabIndex = 23
        '
        'frmComunicacaoCancFerias
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(634, 322)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkClassificaPorLotacao)
        Me.Controls.Add(Me.chkEmiteFormatador)
        Me.Controls.Add(Me.mskNivelLotacao)
        Me.Controls.Add(Me.mskTextoParaDepartamento)
        Me.Controls.Add(Me.mskDtBase)
        Me.Controls.Add(Me.mskCdTexto)
        Me.Controls.Add(Me.mskDtComunicacao)
        Me.Controls.Add(Me.frmIndividual)
        Me.Controls.Add(Me.optProgramadas)
        Me.Controls.Add(Me.optIndividual)
        Me.HelpContextID = 111540
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(214, 212)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmComunicacaoCancFerias"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Comunicação de Férias"
        CType(Me.mskNivelLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTextoParaDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtComunicacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmIndividual.ResumeLayout(False)
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrDiasFalta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkClassificaPorLotacao As SUControls.SUCheckBox
    Public WithEvents chkEmiteFormatador As SUControls.SUCheckBox
    Public WithEvents mskNivelLotacao As SUControls.SUMask
    Public WithEvents mskTextoParaDepartamento As SUControls.SUMask
    Public WithEvents mskDtBase As SUControls.SUMask
    Public WithEvents mskCdTexto As SUControls.SUMask
    Public WithEvents mskDtComunicacao As SUControls.SUMask
    Public WithEvents frmIndividual As SUControls.SUFrame
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents mskNrDiasFalta As SUControls.SUMask
    Public WithEvents optProgramadas As SUControls.SUOptionButton
    Public WithEvents optIndividual As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class

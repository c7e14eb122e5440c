<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmObservacoesFerias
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
	Private components As System.ComponentModel.IContainer 'NOTE: o procedimento a seguir é exigido pelo Windows Form Designer
	'Pode ser modificado usando o Windows Form Designer.  
	'Não o modifique usando o editor de códigos.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
        Dim UnnamedButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim UnnamedButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim UnnamedButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.ocxFrame2 = New SUControls.SUFrame()
        Me.txtDtConcessao = New SUControls.SUMask()
        Me.txtDtPeriodo = New SUControls.SUMask()
        Me.txtNrPeriodo = New SUControls.SUMask()
        Me.labelTipo = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.ocxFrame1 = New SUControls.SUFrame()
        Me.ocxObservacoes = New SUControls.SUMask()
        Me.labelObservacoes = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraPessoa = New SUControls.SUFrame()
        Me.cmdConsultaTipoMovEspec2 = New SUControls.SUFocusButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.LabelPessoa_053 = New SUControls.SULabel()
        Me.LabelMatricula_000 = New SUControls.SULabel()
        Me.ocxMask1 = New SUControls.SUMask()
        Me.ocxFrame2.SuspendLayout
        CType(Me.txtDtConcessao,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.txtDtPeriodo,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.txtNrPeriodo,System.ComponentModel.ISupportInitialize).BeginInit
        Me.ocxFrame1.SuspendLayout
        CType(Me.ocxObservacoes,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
        Me.fraPessoa.SuspendLayout
        CType(Me.mskSqContrato,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.txtNmFuncionario,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.txtCdMatricula,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.ocxMask1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'ocxFrame2
        '
        Me.ocxFrame2.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrame2.Controls.Add(Me.txtDtConcessao)
        Me.ocxFrame2.Controls.Add(Me.txtDtPeriodo)
        Me.ocxFrame2.Controls.Add(Me.txtNrPeriodo)
        Me.ocxFrame2.Controls.Add(Me.labelTipo)
        Me.ocxFrame2.Controls.Add(Me.Label1)
        Me.ocxFrame2.Controls.Add(Me.Label2)
        Me.ocxFrame2.Enabled = false
        Me.ocxFrame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.ocxFrame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrame2.Location = New System.Drawing.Point(4, 112)
        Me.ocxFrame2.Name = "ocxFrame2"
        Me.ocxFrame2.Size = New System.Drawing.Size(733, 41)
        Me.ocxFrame2.TabIndex = 20
        Me.ocxFrame2.TabStop = false
        '
        'txtDtConcessao
        '
        Me.txtDtConcessao.BackColor = System.Drawing.SystemColors.Control
        Me.txtDtConcessao.ConsiderNullAsZero = false
        Me.txtDtConcessao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtDtConcessao.KeyPreview = true
        Me.txtDtConcessao.Location = New System.Drawing.Point(556, 16)
        Me.txtDtConcessao.Locked6 = true
        Me.txtDtConcessao.MaxLength = 32767
        Me.txtDtConcessao.Name = "txtDtConcessao"
        Me.txtDtConcessao.Size = New System.Drawing.Size(105, 20)
        Me.txtDtConcessao.TabIndex = 21
        '
        'txtDtPeriodo
        '
        Me.txtDtPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.txtDtPeriodo.ConsiderNullAsZero = false
        Me.txtDtPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtDtPeriodo.KeyPreview = true
        Me.txtDtPeriodo.Location = New System.Drawing.Point(304, 16)
        Me.txtDtPeriodo.Locked6 = true
        Me.txtDtPeriodo.MaxLength = 32767
        Me.txtDtPeriodo.Name = "txtDtPeriodo"
        Me.txtDtPeriodo.Size = New System.Drawing.Size(97, 20)
        Me.txtDtPeriodo.TabIndex = 22
        '
        'txtNrPeriodo
        '
        Me.txtNrPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.txtNrPeriodo.ConsiderNullAsZero = false
        Me.txtNrPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtNrPeriodo.KeyPreview = true
        Me.txtNrPeriodo.Location = New System.Drawing.Point(132, 16)
        Me.txtNrPeriodo.Locked6 = true
        Me.txtNrPeriodo.MaxLength = 32767
        Me.txtNrPeriodo.Name = "txtNrPeriodo"
        Me.txtNrPeriodo.Size = New System.Drawing.Size(25, 20)
        Me.txtNrPeriodo.TabIndex = 23
        '
        'labelTipo
        '
        Me.labelTipo.BackColor = System.Drawing.SystemColors.Control
        Me.labelTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.labelTipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelTipo.Location = New System.Drawing.Point(60, 16)
        Me.labelTipo.Name = "labelTipo"
        Me.labelTipo.Size = New System.Drawing.Size(69, 17)
        Me.labelTipo.TabIndex = 26
        Me.labelTipo.Text = "Período:"
        Me.labelTipo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(172, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(129, 13)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Data de Início do Período:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(408, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(145, 17)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Data de Início de Concessão:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ocxFrame1
        '
        Me.ocxFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrame1.Controls.Add(Me.ocxObservacoes)
        Me.ocxFrame1.Controls.Add(Me.labelObservacoes)
        Me.ocxFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.ocxFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrame1.Location = New System.Drawing.Point(4, 156)
        Me.ocxFrame1.Name = "ocxFrame1"
        Me.ocxFrame1.Size = New System.Drawing.Size(733, 93)
        Me.ocxFrame1.TabIndex = 1
        Me.ocxFrame1.TabStop = false
        '
        'ocxObservacoes
        '
        Me.ocxObservacoes.ConsiderNullAsZero = false
        Me.ocxObservacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.ocxObservacoes.KeyPreview = true
        Me.ocxObservacoes.Location = New System.Drawing.Point(132, 16)
        Me.ocxObservacoes.MaxLength = 100
        Me.ocxObservacoes.MultiLine = true
        Me.ocxObservacoes.Name = "ocxObservacoes"
        Me.ocxObservacoes.Size = New System.Drawing.Size(529, 69)
        Me.ocxObservacoes.TabIndex = 2
        '
        'labelObservacoes
        '
        Me.labelObservacoes.BackColor = System.Drawing.SystemColors.Control
        Me.labelObservacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.labelObservacoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelObservacoes.Location = New System.Drawing.Point(52, 16)
        Me.labelObservacoes.Name = "labelObservacoes"
        Me.labelObservacoes.Size = New System.Drawing.Size(77, 13)
        Me.labelObservacoes.TabIndex = 18
        Me.labelObservacoes.Text = "Observações:"
        Me.labelObservacoes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        UnnamedButtonBarButton1.AccessKey = "G"
        UnnamedButtonBarButton1.Default = true
        UnnamedButtonBarButton1.Text = "Grava"
        UnnamedButtonBarButton2.AccessKey = "E"
        UnnamedButtonBarButton2.CausesValidation = false
        UnnamedButtonBarButton2.Default = true
        UnnamedButtonBarButton2.Enabled = false
        UnnamedButtonBarButton2.Text = "Exclui"
        UnnamedButtonBarButton3.AccessKey = "L"
        UnnamedButtonBarButton3.CausesValidation = false
        UnnamedButtonBarButton3.Default = true
        UnnamedButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(UnnamedButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(UnnamedButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(UnnamedButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.sbbButtonBar.KeyPreview = true
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(746, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'fraPessoa
        '
        Me.fraPessoa.BackColor = System.Drawing.SystemColors.Control
        Me.fraPessoa.Controls.Add(Me.cmdConsultaTipoMovEspec2)
        Me.fraPessoa.Controls.Add(Me.mskSqContrato)
        Me.fraPessoa.Controls.Add(Me.txtNmFuncionario)
        Me.fraPessoa.Controls.Add(Me.txtCdMatricula)
        Me.fraPessoa.Controls.Add(Me.LabelPessoa_053)
        Me.fraPessoa.Controls.Add(Me.LabelMatricula_000)
        Me.fraPessoa.Enabled = false
        Me.fraPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.fraPessoa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPessoa.Location = New System.Drawing.Point(4, 36)
        Me.fraPessoa.Name = "fraPessoa"
        Me.fraPessoa.Size = New System.Drawing.Size(735, 73)
        Me.fraPessoa.TabIndex = 7
        Me.fraPessoa.TabStop = false
        '
        'cmdConsultaTipoMovEspec2
        '
        Me.cmdConsultaTipoMovEspec2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaTipoMovEspec2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaTipoMovEspec2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdConsultaTipoMovEspec2.Location = New System.Drawing.Point(336, 39)
        Me.cmdConsultaTipoMovEspec2.Name = "cmdConsultaTipoMovEspec2"
        Me.cmdConsultaTipoMovEspec2.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaTipoMovEspec2.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaTipoMovEspec2.TabIndex = 4
        Me.cmdConsultaTipoMovEspec2.TabStop = false
        Me.cmdConsultaTipoMovEspec2.Text = "?"
        Me.cmdConsultaTipoMovEspec2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaTipoMovEspec2.UseVisualStyleBackColor = false
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.ConstantLeft
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = false
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.IntegerType
        Me.mskSqContrato.Enabled = false
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskSqContrato.KeyPreview = true
        Me.mskSqContrato.Location = New System.Drawing.Point(239, 39)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.SUAdd
        Me.mskSqContrato.Size = New System.Drawing.Size(92, 20)
        Me.mskSqContrato.TabIndex = 7
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.ConsiderNullAsZero = false
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtNmFuncionario.HelpButton = true
        Me.txtNmFuncionario.KeyPreview = true
        Me.txtNmFuncionario.Location = New System.Drawing.Point(132, 18)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(388, 20)
        Me.txtNmFuncionario.TabIndex = 14
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.ConsiderNullAsZero = false
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtCdMatricula.HelpButton = true
        Me.txtCdMatricula.KeyPreview = true
        Me.txtCdMatricula.Location = New System.Drawing.Point(132, 39)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(82, 20)
        Me.txtCdMatricula.TabIndex = 15
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.AutoSize = true
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(86, 20)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(45, 13)
        Me.LabelPessoa_053.TabIndex = 17
        Me.LabelPessoa_053.Text = "Pessoa:"
        Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelMatricula_000
        '
        Me.LabelMatricula_000.AutoSize = true
        Me.LabelMatricula_000.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.LabelMatricula_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LabelMatricula_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula_000.Location = New System.Drawing.Point(76, 41)
        Me.LabelMatricula_000.Name = "LabelMatricula_000"
        Me.LabelMatricula_000.Size = New System.Drawing.Size(55, 13)
        Me.LabelMatricula_000.TabIndex = 16
        Me.LabelMatricula_000.Text = "Matrícula:"
        Me.LabelMatricula_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ocxMask1
        '
        Me.ocxMask1.ConsiderNullAsZero = false
        Me.ocxMask1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.ocxMask1.HelpButton = true
        Me.ocxMask1.KeyPreview = true
        Me.ocxMask1.Location = New System.Drawing.Point(0, 0)
        Me.ocxMask1.MaxLength = 8
        Me.ocxMask1.Name = "ocxMask1"
        Me.ocxMask1.Size = New System.Drawing.Size(82, 20)
        Me.ocxMask1.TabIndex = 19
        '
        'frmObservacoesFerias
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(746, 255)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.ocxFrame2)
        Me.Controls.Add(Me.ocxFrame1)
        Me.Controls.Add(Me.fraPessoa)
        Me.Controls.Add(Me.ocxMask1)
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(0, 1)
        Me.MaxButton = false
        Me.Name = "frmObservacoes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Observações"
        Me.ocxFrame2.ResumeLayout(false)
        CType(Me.txtDtConcessao,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtDtPeriodo,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtNrPeriodo,System.ComponentModel.ISupportInitialize).EndInit
        Me.ocxFrame1.ResumeLayout(false)
        CType(Me.ocxObservacoes,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
        Me.fraPessoa.ResumeLayout(false)
        Me.fraPessoa.PerformLayout
        CType(Me.mskSqContrato,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtNmFuncionario,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtCdMatricula,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ocxMask1,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Public WithEvents ocxFrame2 As SUControls.SUFrame
    Public WithEvents txtDtConcessao As SUControls.SUMask
    Public WithEvents txtDtPeriodo As SUControls.SUMask
    Public WithEvents txtNrPeriodo As SUControls.SUMask
    Public WithEvents labelTipo As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents ocxFrame1 As SUControls.SUFrame
    Public WithEvents ocxObservacoes As SUControls.SUMask
    Public WithEvents labelObservacoes As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraPessoa As SUControls.SUFrame
    Public WithEvents cmdConsultaTipoMovEspec2 As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents LabelPessoa_053 As SUControls.SULabel
    Public WithEvents LabelMatricula_000 As SUControls.SULabel
    Public WithEvents ocxMask1 As SUControls.SUMask

'Matriz de controles originada sobre LabelPessoa
Public LabelPessoa As VBLibrary.VB6ControlArray(Of SUControls.SULabel)  

'Matriz de controles originada sobre LabelMatricula
Public LabelMatricula As VBLibrary.VB6ControlArray(Of SUControls.SULabel)  

End Class

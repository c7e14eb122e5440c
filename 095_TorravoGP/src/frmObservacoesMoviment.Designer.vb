<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmObservacoesMoviment
    Inherits Torravo.GP.frmBase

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim PrimeiraBarraDeBotoes As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SegundaBarraDeBotoes As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim TerceiraBarraDeBotoes As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.ocxFrame1 = New SUControls.SUFrame
        Me.txtComplemento = New SUControls.SUMask
        Me.ocxObservacoes = New SUControls.SUMask
        Me.labelDtDescricao = New SUControls.SULabel
        Me.labelData = New SUControls.SULabel
        Me.labelDescricao = New SUControls.SULabel
        Me.labelTipo = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.fraPessoa = New SUControls.SUFrame
        Me.cmdConsultaTipoMovEspec2 = New SUControls.SUFocusButton
        Me.cmdFuncionarioPrimeiro = New SUControls.SUFocusButton
        Me.cmdFuncionarioProximo = New SUControls.SUFocusButton
        Me.mskSqContrato = New SUControls.SUMask
        Me.cmdFuncionarioAnterior = New SUControls.SUFocusButton
        Me.cmdFuncionarioUltimo = New SUControls.SUFocusButton
        Me.cmdPessoaProxima = New SUControls.SUFocusButton
        Me.cmdPessoaAnterior = New SUControls.SUFocusButton
        Me.cmdPessoaPrimeira = New SUControls.SUFocusButton
        Me.cmdPessoaUltima = New SUControls.SUFocusButton
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.ocxFrame1.SuspendLayout()
        CType(Me.txtComplemento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ocxObservacoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPessoa.SuspendLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ocxFrame1
        '
        Me.ocxFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrame1.Controls.Add(Me.txtComplemento)
        Me.ocxFrame1.Controls.Add(Me.ocxObservacoes)
        Me.ocxFrame1.Controls.Add(Me.labelDtDescricao)
        Me.ocxFrame1.Controls.Add(Me.labelData)
        Me.ocxFrame1.Controls.Add(Me.labelDescricao)
        Me.ocxFrame1.Controls.Add(Me.labelTipo)
        Me.ocxFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrame1.Location = New System.Drawing.Point(4, 112)
        Me.ocxFrame1.Name = "ocxFrame1"
        Me.ocxFrame1.Size = New System.Drawing.Size(733, 164)
        Me.ocxFrame1.TabIndex = 15
        Me.ocxFrame1.TabStop = False
        '
        'txtComplemento
        '
        Me.txtComplemento.Caption = "Complemento:"
        Me.txtComplemento.ConsiderNullAsZero = False
        Me.txtComplemento.Enabled = False
        Me.txtComplemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComplemento.KeyPreview = True
        Me.txtComplemento.Location = New System.Drawing.Point(56, 139)
        Me.txtComplemento.MaxLength = 8
        Me.txtComplemento.Name = "txtComplemento"
        Me.txtComplemento.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtComplemento.Size = New System.Drawing.Size(138, 20)
        Me.txtComplemento.TabIndex = 17
        '
        'ocxObservacoes
        '
        Me.ocxObservacoes.Caption = "Observações:"
        Me.ocxObservacoes.ConsiderNullAsZero = False
        Me.ocxObservacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxObservacoes.KeyPreview = True
        Me.ocxObservacoes.Location = New System.Drawing.Point(56, 56)
        Me.ocxObservacoes.MaxLength = 255
        Me.ocxObservacoes.MultiLine = True
        Me.ocxObservacoes.Name = "ocxObservacoes"
        Me.ocxObservacoes.Size = New System.Drawing.Size(605, 77)
        Me.ocxObservacoes.TabIndex = 16
        '
        'labelDtDescricao
        '
        Me.labelDtDescricao.BackColor = System.Drawing.SystemColors.Control
        Me.labelDtDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelDtDescricao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelDtDescricao.Location = New System.Drawing.Point(132, 36)
        Me.labelDtDescricao.Name = "labelDtDescricao"
        Me.labelDtDescricao.Size = New System.Drawing.Size(409, 17)
        Me.labelDtDescricao.TabIndex = 22
        '
        'labelData
        '
        Me.labelData.BackColor = System.Drawing.SystemColors.Control
        Me.labelData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelData.Location = New System.Drawing.Point(36, 36)
        Me.labelData.Name = "labelData"
        Me.labelData.Size = New System.Drawing.Size(93, 13)
        Me.labelData.TabIndex = 21
        Me.labelData.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'labelDescricao
        '
        Me.labelDescricao.BackColor = System.Drawing.SystemColors.Control
        Me.labelDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelDescricao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelDescricao.Location = New System.Drawing.Point(132, 16)
        Me.labelDescricao.Name = "labelDescricao"
        Me.labelDescricao.Size = New System.Drawing.Size(150, 17)
        Me.labelDescricao.TabIndex = 20
        '
        'labelTipo
        '
        Me.labelTipo.BackColor = System.Drawing.SystemColors.Control
        Me.labelTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelTipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labelTipo.Location = New System.Drawing.Point(60, 16)
        Me.labelTipo.Name = "labelTipo"
        Me.labelTipo.Size = New System.Drawing.Size(69, 17)
        Me.labelTipo.TabIndex = 18
        Me.labelTipo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        PrimeiraBarraDeBotoes.AccessKey = "G"
        PrimeiraBarraDeBotoes.Default = True
        PrimeiraBarraDeBotoes.Text = "Grava"
        SegundaBarraDeBotoes.AccessKey = "E"
        SegundaBarraDeBotoes.CausesValidation = False
        SegundaBarraDeBotoes.Default = True
        SegundaBarraDeBotoes.Enabled = False
        SegundaBarraDeBotoes.Text = "Exclui"
        TerceiraBarraDeBotoes.AccessKey = "L"
        TerceiraBarraDeBotoes.CausesValidation = False
        TerceiraBarraDeBotoes.Default = True
        TerceiraBarraDeBotoes.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(PrimeiraBarraDeBotoes)
        Me.sbbButtonBar.Buttons.Add(SegundaBarraDeBotoes)
        Me.sbbButtonBar.Buttons.Add(TerceiraBarraDeBotoes)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(746, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'fraPessoa
        '
        Me.fraPessoa.BackColor = System.Drawing.SystemColors.Control
        Me.fraPessoa.Controls.Add(Me.cmdConsultaTipoMovEspec2)
        Me.fraPessoa.Controls.Add(Me.cmdFuncionarioPrimeiro)
        Me.fraPessoa.Controls.Add(Me.cmdFuncionarioProximo)
        Me.fraPessoa.Controls.Add(Me.mskSqContrato)
        Me.fraPessoa.Controls.Add(Me.cmdFuncionarioAnterior)
        Me.fraPessoa.Controls.Add(Me.cmdFuncionarioUltimo)
        Me.fraPessoa.Controls.Add(Me.cmdPessoaProxima)
        Me.fraPessoa.Controls.Add(Me.cmdPessoaAnterior)
        Me.fraPessoa.Controls.Add(Me.cmdPessoaPrimeira)
        Me.fraPessoa.Controls.Add(Me.cmdPessoaUltima)
        Me.fraPessoa.Controls.Add(Me.txtNmFuncionario)
        Me.fraPessoa.Controls.Add(Me.txtCdMatricula)
        Me.fraPessoa.Enabled = False
        Me.fraPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPessoa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPessoa.Location = New System.Drawing.Point(4, 36)
        Me.fraPessoa.Name = "fraPessoa"
        Me.fraPessoa.Size = New System.Drawing.Size(735, 73)
        Me.fraPessoa.TabIndex = 2
        Me.fraPessoa.TabStop = False
        '
        'cmdConsultaTipoMovEspec2
        '
        Me.cmdConsultaTipoMovEspec2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaTipoMovEspec2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaTipoMovEspec2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaTipoMovEspec2.Location = New System.Drawing.Point(284, 39)
        Me.cmdConsultaTipoMovEspec2.Name = "cmdConsultaTipoMovEspec2"
        Me.cmdConsultaTipoMovEspec2.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaTipoMovEspec2.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaTipoMovEspec2.TabIndex = 13
        Me.cmdConsultaTipoMovEspec2.TabStop = False
        Me.cmdConsultaTipoMovEspec2.Text = "?"
        Me.cmdConsultaTipoMovEspec2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaTipoMovEspec2.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioPrimeiro
        '
        Me.cmdFuncionarioPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioPrimeiro.Location = New System.Drawing.Point(214, 39)
        Me.cmdFuncionarioPrimeiro.Name = "cmdFuncionarioPrimeiro"
        Me.cmdFuncionarioPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioPrimeiro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioPrimeiro.TabIndex = 9
        Me.cmdFuncionarioPrimeiro.TabStop = False
        Me.cmdFuncionarioPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioPrimeiro.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioProximo
        '
        Me.cmdFuncionarioProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioProximo.Location = New System.Drawing.Point(248, 39)
        Me.cmdFuncionarioProximo.Name = "cmdFuncionarioProximo"
        Me.cmdFuncionarioProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioProximo.TabIndex = 11
        Me.cmdFuncionarioProximo.TabStop = False
        Me.cmdFuncionarioProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioProximo.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpButton = True
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(311, 39)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskSqContrato.Size = New System.Drawing.Size(40, 20)
        Me.mskSqContrato.TabIndex = 14
        '
        'cmdFuncionarioAnterior
        '
        Me.cmdFuncionarioAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioAnterior.Location = New System.Drawing.Point(231, 39)
        Me.cmdFuncionarioAnterior.Name = "cmdFuncionarioAnterior"
        Me.cmdFuncionarioAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioAnterior.TabIndex = 10
        Me.cmdFuncionarioAnterior.TabStop = False
        Me.cmdFuncionarioAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioAnterior.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioUltimo
        '
        Me.cmdFuncionarioUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioUltimo.Location = New System.Drawing.Point(265, 39)
        Me.cmdFuncionarioUltimo.Name = "cmdFuncionarioUltimo"
        Me.cmdFuncionarioUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioUltimo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioUltimo.TabIndex = 12
        Me.cmdFuncionarioUltimo.TabStop = False
        Me.cmdFuncionarioUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioUltimo.UseVisualStyleBackColor = False
        '
        'cmdPessoaProxima
        '
        Me.cmdPessoaProxima.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaProxima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaProxima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaProxima.Location = New System.Drawing.Point(555, 18)
        Me.cmdPessoaProxima.Name = "cmdPessoaProxima"
        Me.cmdPessoaProxima.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaProxima.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaProxima.TabIndex = 6
        Me.cmdPessoaProxima.TabStop = False
        Me.cmdPessoaProxima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaProxima.UseVisualStyleBackColor = False
        '
        'cmdPessoaAnterior
        '
        Me.cmdPessoaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaAnterior.Location = New System.Drawing.Point(538, 18)
        Me.cmdPessoaAnterior.Name = "cmdPessoaAnterior"
        Me.cmdPessoaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaAnterior.TabIndex = 5
        Me.cmdPessoaAnterior.TabStop = False
        Me.cmdPessoaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPessoaPrimeira
        '
        Me.cmdPessoaPrimeira.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaPrimeira.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaPrimeira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaPrimeira.Location = New System.Drawing.Point(522, 18)
        Me.cmdPessoaPrimeira.Name = "cmdPessoaPrimeira"
        Me.cmdPessoaPrimeira.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaPrimeira.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaPrimeira.TabIndex = 4
        Me.cmdPessoaPrimeira.TabStop = False
        Me.cmdPessoaPrimeira.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaPrimeira.UseVisualStyleBackColor = False
        '
        'cmdPessoaUltima
        '
        Me.cmdPessoaUltima.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaUltima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaUltima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaUltima.Location = New System.Drawing.Point(571, 18)
        Me.cmdPessoaUltima.Name = "cmdPessoaUltima"
        Me.cmdPessoaUltima.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaUltima.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaUltima.TabIndex = 7
        Me.cmdPessoaUltima.TabStop = False
        Me.cmdPessoaUltima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaUltima.UseVisualStyleBackColor = False
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(84, 18)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 3
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula/Contrato:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(28, 39)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(186, 20)
        Me.txtCdMatricula.TabIndex = 8
        '
        'frmObservacoesMoviment
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(746, 288)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.ocxFrame1)
        Me.Controls.Add(Me.fraPessoa)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 1)
        Me.MaxButton = False
        Me.Name = "frmObservacoesMoviment"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Informações Complementares"
        Me.ocxFrame1.ResumeLayout(False)
        CType(Me.txtComplemento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ocxObservacoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPessoa.ResumeLayout(False)
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ocxFrame1 As SUControls.SUFrame
    Public WithEvents ocxObservacoes As SUControls.SUMask
    Public WithEvents labelDtDescricao As SUControls.SULabel
    Public WithEvents labelData As SUControls.SULabel
    Public WithEvents labelDescricao As SUControls.SULabel
    Public WithEvents labelTipo As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraPessoa As SUControls.SUFrame
    Public WithEvents cmdConsultaTipoMovEspec2 As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioPrimeiro As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioProximo As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents cmdFuncionarioAnterior As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioUltimo As SUControls.SUFocusButton
    Public WithEvents cmdPessoaProxima As SUControls.SUFocusButton
    Public WithEvents cmdPessoaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPessoaPrimeira As SUControls.SUFocusButton
    Public WithEvents cmdPessoaUltima As SUControls.SUFocusButton
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents txtComplemento As SUControls.SUMask
End Class

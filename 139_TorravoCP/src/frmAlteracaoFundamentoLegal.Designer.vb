<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAlteracaoFundamentoLegal
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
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
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraNovoFundamentoLegal = New SUControls.SUFrame()
        Me.mskdtPublicacaoNovoFundamento = New SUControls.SUMask()
        Me.cboIdFundamentoLegalNovo = New SUControls.SUComboBox()
        Me.lblidFundamentoLegalNovo = New SUControls.SULabel()
        Me.msknrFundamentoNovo = New SUControls.SUMask()
        Me.mskdtCriacaoNovoFundamento = New SUControls.SUMask()
        Me.mskdtInicioVigenciaNovoFundamento = New SUControls.SUMask()
        Me.mskCdEmentaNovoFundamento = New SUControls.SUMask()
        Me.fraFundamentoLegalAnterior = New SUControls.SUFrame()
        Me.mskdtPublicacaoFundamentoAnterior = New SUControls.SUMask()
        Me.cboIdFundamentoLegalAnterior = New SUControls.SUComboBox()
        Me.lblidFundamentoLegalAnterior = New SUControls.SULabel()
        Me.msknrFundamentoAnterior = New SUControls.SUMask()
        Me.mskdtCriacaoFundamentoAnterior = New SUControls.SUMask()
        Me.mskdtInicioVigenciaFundamentoAnterior = New SUControls.SUMask()
        Me.mskCdEmentaFundamentoAnterior = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraNovoFundamentoLegal.SuspendLayout()
        CType(Me.mskdtPublicacaoNovoFundamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrFundamentoNovo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCriacaoNovoFundamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicioVigenciaNovoFundamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdEmentaNovoFundamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFundamentoLegalAnterior.SuspendLayout()
        CType(Me.mskdtPublicacaoFundamentoAnterior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrFundamentoAnterior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCriacaoFundamentoAnterior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicioVigenciaFundamentoAnterior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdEmentaFundamentoAnterior, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(71)
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.SeparatorAfter = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(575, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'fraNovoFundamentoLegal
        '
        Me.fraNovoFundamentoLegal.BackColor = System.Drawing.SystemColors.Control
        Me.fraNovoFundamentoLegal.Controls.Add(Me.mskdtPublicacaoNovoFundamento)
        Me.fraNovoFundamentoLegal.Controls.Add(Me.cboIdFundamentoLegalNovo)
        Me.fraNovoFundamentoLegal.Controls.Add(Me.lblidFundamentoLegalNovo)
        Me.fraNovoFundamentoLegal.Controls.Add(Me.msknrFundamentoNovo)
        Me.fraNovoFundamentoLegal.Controls.Add(Me.mskdtCriacaoNovoFundamento)
        Me.fraNovoFundamentoLegal.Controls.Add(Me.mskdtInicioVigenciaNovoFundamento)
        Me.fraNovoFundamentoLegal.Controls.Add(Me.mskCdEmentaNovoFundamento)
        Me.fraNovoFundamentoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNovoFundamentoLegal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNovoFundamentoLegal.Location = New System.Drawing.Point(12, 143)
        Me.fraNovoFundamentoLegal.Name = "fraNovoFundamentoLegal"
        Me.fraNovoFundamentoLegal.Size = New System.Drawing.Size(557, 92)
        Me.fraNovoFundamentoLegal.TabIndex = 1
        Me.fraNovoFundamentoLegal.TabStop = False
        Me.fraNovoFundamentoLegal.Text = "Novo Fundamento Legal"
        '
        'mskdtPublicacaoNovoFundamento
        '
        Me.mskdtPublicacaoNovoFundamento.Caption = "Data de Publicação:"
        Me.mskdtPublicacaoNovoFundamento.ConsiderNullAsZero = False
        Me.mskdtPublicacaoNovoFundamento.Enabled = False
        Me.mskdtPublicacaoNovoFundamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPublicacaoNovoFundamento.KeyPreview = True
        Me.mskdtPublicacaoNovoFundamento.Location = New System.Drawing.Point(264, 42)
        Me.mskdtPublicacaoNovoFundamento.MaxLength = 32767
        Me.mskdtPublicacaoNovoFundamento.Name = "mskdtPublicacaoNovoFundamento"
        Me.mskdtPublicacaoNovoFundamento.Size = New System.Drawing.Size(212, 20)
        Me.mskdtPublicacaoNovoFundamento.TabIndex = 3
        '
        'cboIdFundamentoLegalNovo
        '
        Me.cboIdFundamentoLegalNovo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIdFundamentoLegalNovo.Enabled = False
        Me.cboIdFundamentoLegalNovo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboIdFundamentoLegalNovo.Location = New System.Drawing.Point(101, 41)
        Me.cboIdFundamentoLegalNovo.Name = "cboIdFundamentoLegalNovo"
        Me.cboIdFundamentoLegalNovo.Size = New System.Drawing.Size(145, 21)
        Me.cboIdFundamentoLegalNovo.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboIdFundamentoLegalNovo.TabIndex = 2
        '
        'lblidFundamentoLegalNovo
        '
        Me.lblidFundamentoLegalNovo.AutoSize = True
        Me.lblidFundamentoLegalNovo.BackColor = System.Drawing.SystemColors.Control
        Me.lblidFundamentoLegalNovo.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.lblidFundamentoLegalNovo.Enabled = False
        Me.lblidFundamentoLegalNovo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblidFundamentoLegalNovo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblidFundamentoLegalNovo.Location = New System.Drawing.Point(68, 44)
        Me.lblidFundamentoLegalNovo.Name = "lblidFundamentoLegalNovo"
        Me.lblidFundamentoLegalNovo.Size = New System.Drawing.Size(31, 13)
        Me.lblidFundamentoLegalNovo.TabIndex = 1
        Me.lblidFundamentoLegalNovo.Text = "Tipo:"
        Me.lblidFundamentoLegalNovo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'msknrFundamentoNovo
        '
        Me.msknrFundamentoNovo.Caption = "Número:"
        Me.msknrFundamentoNovo.ConsiderNullAsZero = False
        Me.msknrFundamentoNovo.DescriptionLength = 25
        Me.msknrFundamentoNovo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrFundamentoNovo.HelpButton = True
        Me.msknrFundamentoNovo.KeyPreview = True
        Me.msknrFundamentoNovo.Location = New System.Drawing.Point(53, 19)
        Me.msknrFundamentoNovo.MaxLength = 10
        Me.msknrFundamentoNovo.Name = "msknrFundamentoNovo"
        Me.msknrFundamentoNovo.Size = New System.Drawing.Size(495, 20)
        Me.msknrFundamentoNovo.TabIndex = 0
        '
        'mskdtCriacaoNovoFundamento
        '
        Me.mskdtCriacaoNovoFundamento.Caption = "Data de Criação:"
        Me.mskdtCriacaoNovoFundamento.ConsiderNullAsZero = False
        Me.mskdtCriacaoNovoFundamento.Enabled = False
        Me.mskdtCriacaoNovoFundamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCriacaoNovoFundamento.KeyPreview = True
        Me.mskdtCriacaoNovoFundamento.Location = New System.Drawing.Point(13, 66)
        Me.mskdtCriacaoNovoFundamento.MaxLength = 32767
        Me.mskdtCriacaoNovoFundamento.Name = "mskdtCriacaoNovoFundamento"
        Me.mskdtCriacaoNovoFundamento.Size = New System.Drawing.Size(192, 20)
        Me.mskdtCriacaoNovoFundamento.TabIndex = 5
        '
        'mskdtInicioVigenciaNovoFundamento
        '
        Me.mskdtInicioVigenciaNovoFundamento.Caption = "Início da Vigência:"
        Me.mskdtInicioVigenciaNovoFundamento.ConsiderNullAsZero = False
        Me.mskdtInicioVigenciaNovoFundamento.Enabled = False
        Me.mskdtInicioVigenciaNovoFundamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicioVigenciaNovoFundamento.KeyPreview = True
        Me.mskdtInicioVigenciaNovoFundamento.Location = New System.Drawing.Point(272, 66)
        Me.mskdtInicioVigenciaNovoFundamento.MaxLength = 10
        Me.mskdtInicioVigenciaNovoFundamento.Name = "mskdtInicioVigenciaNovoFundamento"
        Me.mskdtInicioVigenciaNovoFundamento.Size = New System.Drawing.Size(204, 20)
        Me.mskdtInicioVigenciaNovoFundamento.TabIndex = 6
        '
        'mskCdEmentaNovoFundamento
        '
        Me.mskCdEmentaNovoFundamento.Caption = "Código da Ementa:"
        Me.mskCdEmentaNovoFundamento.ConsiderNullAsZero = False
        Me.mskCdEmentaNovoFundamento.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskCdEmentaNovoFundamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEmentaNovoFundamento.HelpButton = True
        Me.mskCdEmentaNovoFundamento.KeyPreview = True
        Me.mskCdEmentaNovoFundamento.Location = New System.Drawing.Point(272, 42)
        Me.mskCdEmentaNovoFundamento.Mask = "##"
        Me.mskCdEmentaNovoFundamento.Name = "mskCdEmentaNovoFundamento"
        Me.mskCdEmentaNovoFundamento.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskCdEmentaNovoFundamento.Size = New System.Drawing.Size(142, 20)
        Me.mskCdEmentaNovoFundamento.TabIndex = 7
        Me.mskCdEmentaNovoFundamento.Visible = False
        '
        'fraFundamentoLegalAnterior
        '
        Me.fraFundamentoLegalAnterior.BackColor = System.Drawing.SystemColors.Control
        Me.fraFundamentoLegalAnterior.Controls.Add(Me.mskdtPublicacaoFundamentoAnterior)
        Me.fraFundamentoLegalAnterior.Controls.Add(Me.cboIdFundamentoLegalAnterior)
        Me.fraFundamentoLegalAnterior.Controls.Add(Me.lblidFundamentoLegalAnterior)
        Me.fraFundamentoLegalAnterior.Controls.Add(Me.msknrFundamentoAnterior)
        Me.fraFundamentoLegalAnterior.Controls.Add(Me.mskdtCriacaoFundamentoAnterior)
        Me.fraFundamentoLegalAnterior.Controls.Add(Me.mskdtInicioVigenciaFundamentoAnterior)
        Me.fraFundamentoLegalAnterior.Controls.Add(Me.mskCdEmentaFundamentoAnterior)
        Me.fraFundamentoLegalAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFundamentoLegalAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFundamentoLegalAnterior.Location = New System.Drawing.Point(12, 45)
        Me.fraFundamentoLegalAnterior.Name = "fraFundamentoLegalAnterior"
        Me.fraFundamentoLegalAnterior.Size = New System.Drawing.Size(557, 92)
        Me.fraFundamentoLegalAnterior.TabIndex = 0
        Me.fraFundamentoLegalAnterior.TabStop = False
        Me.fraFundamentoLegalAnterior.Text = "Fundamento Legal a Ser Alterado"
        '
        'mskdtPublicacaoFundamentoAnterior
        '
        Me.mskdtPublicacaoFundamentoAnterior.Caption = "Data de Publicação:"
        Me.mskdtPublicacaoFundamentoAnterior.ConsiderNullAsZero = False
        Me.mskdtPublicacaoFundamentoAnterior.Enabled = False
        Me.mskdtPublicacaoFundamentoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPublicacaoFundamentoAnterior.KeyPreview = True
        Me.mskdtPublicacaoFundamentoAnterior.Location = New System.Drawing.Point(264, 42)
        Me.mskdtPublicacaoFundamentoAnterior.MaxLength = 32767
        Me.mskdtPublicacaoFundamentoAnterior.Name = "mskdtPublicacaoFundamentoAnterior"
        Me.mskdtPublicacaoFundamentoAnterior.Size = New System.Drawing.Size(212, 20)
        Me.mskdtPublicacaoFundamentoAnterior.TabIndex = 3
        '
        'cboIdFundamentoLegalAnterior
        '
        Me.cboIdFundamentoLegalAnterior.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIdFundamentoLegalAnterior.Enabled = False
        Me.cboIdFundamentoLegalAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboIdFundamentoLegalAnterior.Location = New System.Drawing.Point(101, 41)
        Me.cboIdFundamentoLegalAnterior.Name = "cboIdFundamentoLegalAnterior"
        Me.cboIdFundamentoLegalAnterior.Size = New System.Drawing.Size(145, 21)
        Me.cboIdFundamentoLegalAnterior.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboIdFundamentoLegalAnterior.TabIndex = 2
        '
        'lblidFundamentoLegalAnterior
        '
        Me.lblidFundamentoLegalAnterior.AutoSize = True
        Me.lblidFundamentoLegalAnterior.BackColor = System.Drawing.SystemColors.Control
        Me.lblidFundamentoLegalAnterior.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.lblidFundamentoLegalAnterior.Enabled = False
        Me.lblidFundamentoLegalAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblidFundamentoLegalAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblidFundamentoLegalAnterior.Location = New System.Drawing.Point(68, 44)
        Me.lblidFundamentoLegalAnterior.Name = "lblidFundamentoLegalAnterior"
        Me.lblidFundamentoLegalAnterior.Size = New System.Drawing.Size(31, 13)
        Me.lblidFundamentoLegalAnterior.TabIndex = 1
        Me.lblidFundamentoLegalAnterior.Text = "Tipo:"
        Me.lblidFundamentoLegalAnterior.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'msknrFundamentoAnterior
        '
        Me.msknrFundamentoAnterior.Caption = "Número:"
        Me.msknrFundamentoAnterior.ConsiderNullAsZero = False
        Me.msknrFundamentoAnterior.DescriptionLength = 25
        Me.msknrFundamentoAnterior.Enabled = False
        Me.msknrFundamentoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrFundamentoAnterior.HelpButton = True
        Me.msknrFundamentoAnterior.KeyPreview = True
        Me.msknrFundamentoAnterior.Location = New System.Drawing.Point(53, 19)
        Me.msknrFundamentoAnterior.MaxLength = 10
        Me.msknrFundamentoAnterior.Name = "msknrFundamentoAnterior"
        Me.msknrFundamentoAnterior.Size = New System.Drawing.Size(495, 20)
        Me.msknrFundamentoAnterior.TabIndex = 0
        '
        'mskdtCriacaoFundamentoAnterior
        '
        Me.mskdtCriacaoFundamentoAnterior.Caption = "Data de Criação:"
        Me.mskdtCriacaoFundamentoAnterior.ConsiderNullAsZero = False
        Me.mskdtCriacaoFundamentoAnterior.Enabled = False
        Me.mskdtCriacaoFundamentoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCriacaoFundamentoAnterior.KeyPreview = True
        Me.mskdtCriacaoFundamentoAnterior.Location = New System.Drawing.Point(13, 66)
        Me.mskdtCriacaoFundamentoAnterior.MaxLength = 32767
        Me.mskdtCriacaoFundamentoAnterior.Name = "mskdtCriacaoFundamentoAnterior"
        Me.mskdtCriacaoFundamentoAnterior.Size = New System.Drawing.Size(192, 20)
        Me.mskdtCriacaoFundamentoAnterior.TabIndex = 5
        '
        'mskdtInicioVigenciaFundamentoAnterior
        '
        Me.mskdtInicioVigenciaFundamentoAnterior.Caption = "Início da Vigência:"
        Me.mskdtInicioVigenciaFundamentoAnterior.ConsiderNullAsZero = False
        Me.mskdtInicioVigenciaFundamentoAnterior.Enabled = False
        Me.mskdtInicioVigenciaFundamentoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicioVigenciaFundamentoAnterior.KeyPreview = True
        Me.mskdtInicioVigenciaFundamentoAnterior.Location = New System.Drawing.Point(272, 66)
        Me.mskdtInicioVigenciaFundamentoAnterior.MaxLength = 10
        Me.mskdtInicioVigenciaFundamentoAnterior.Name = "mskdtInicioVigenciaFundamentoAnterior"
        Me.mskdtInicioVigenciaFundamentoAnterior.Size = New System.Drawing.Size(204, 20)
        Me.mskdtInicioVigenciaFundamentoAnterior.TabIndex = 6
        '
        'mskCdEmentaFundamentoAnterior
        '
        Me.mskCdEmentaFundamentoAnterior.Caption = "Código da Ementa:"
        Me.mskCdEmentaFundamentoAnterior.ConsiderNullAsZero = False
        Me.mskCdEmentaFundamentoAnterior.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskCdEmentaFundamentoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEmentaFundamentoAnterior.HelpButton = True
        Me.mskCdEmentaFundamentoAnterior.KeyPreview = True
        Me.mskCdEmentaFundamentoAnterior.Location = New System.Drawing.Point(272, 42)
        Me.mskCdEmentaFundamentoAnterior.Mask = "##"
        Me.mskCdEmentaFundamentoAnterior.Name = "mskCdEmentaFundamentoAnterior"
        Me.mskCdEmentaFundamentoAnterior.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskCdEmentaFundamentoAnterior.Size = New System.Drawing.Size(142, 20)
        Me.mskCdEmentaFundamentoAnterior.TabIndex = 7
        Me.mskCdEmentaFundamentoAnterior.Visible = False
        '
        'frmAlteracaoFundamentoLegal
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(575, 243)
        Me.Controls.Add(Me.fraFundamentoLegalAnterior)
        Me.Controls.Add(Me.fraNovoFundamentoLegal)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, -2)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAlteracaoFundamentoLegal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Alteração do Fundamento Legal"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraNovoFundamentoLegal.ResumeLayout(False)
        Me.fraNovoFundamentoLegal.PerformLayout()
        CType(Me.mskdtPublicacaoNovoFundamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrFundamentoNovo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCriacaoNovoFundamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicioVigenciaNovoFundamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdEmentaNovoFundamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFundamentoLegalAnterior.ResumeLayout(False)
        Me.fraFundamentoLegalAnterior.PerformLayout()
        CType(Me.mskdtPublicacaoFundamentoAnterior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrFundamentoAnterior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCriacaoFundamentoAnterior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicioVigenciaFundamentoAnterior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdEmentaFundamentoAnterior, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraNovoFundamentoLegal As SUControls.SUFrame
    Public WithEvents mskdtPublicacaoNovoFundamento As SUControls.SUMask
    Public WithEvents cboIdFundamentoLegalNovo As SUControls.SUComboBox
    Public WithEvents lblidFundamentoLegalNovo As SUControls.SULabel
    Public WithEvents msknrFundamentoNovo As SUControls.SUMask
    Public WithEvents mskdtCriacaoNovoFundamento As SUControls.SUMask
    Public WithEvents mskdtInicioVigenciaNovoFundamento As SUControls.SUMask
    Public WithEvents mskCdEmentaNovoFundamento As SUControls.SUMask
    Public WithEvents fraFundamentoLegalAnterior As SUControls.SUFrame
    Public WithEvents mskdtPublicacaoFundamentoAnterior As SUControls.SUMask
    Public WithEvents cboIdFundamentoLegalAnterior As SUControls.SUComboBox
    Public WithEvents lblidFundamentoLegalAnterior As SUControls.SULabel
    Public WithEvents msknrFundamentoAnterior As SUControls.SUMask
    Public WithEvents mskdtCriacaoFundamentoAnterior As SUControls.SUMask
    Public WithEvents mskdtInicioVigenciaFundamentoAnterior As SUControls.SUMask
    Public WithEvents mskCdEmentaFundamentoAnterior As SUControls.SUMask
End Class

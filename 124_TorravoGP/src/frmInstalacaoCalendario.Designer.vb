<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstalacaoCalendario
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        'Em chamadas para InitializeComponent
        ObjectIsInitializing = True
        'Essa chamada é exigida pelo Windows Form Designer.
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
    'Pode ser modificado usando o Windows Form Designer. 
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim sbbgrid_smbtbtGrava As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbgrid_sbbtbtExclui As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbgrid_sbbtbtImprime As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbgrid_sbbtbtLimpar As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.chkinContaFevAte30 = New SUControls.SUCheckBox
        Me.chkinContaAte31 = New SUControls.SUCheckBox
        Me.fraVerba_003 = New SUControls.SUFrame
        Me.mskcdVerba_003 = New SUControls.SUMask
        Me.fraVerba_002 = New SUControls.SUFrame
        Me.mskcdVerba_001 = New SUControls.SUMask
        Me.fraVerba_001 = New SUControls.SUFrame
        Me.mskcdVerba_002 = New SUControls.SUMask
        Me.fraVerba_000 = New SUControls.SUFrame
        Me.mskcdVerba_000 = New SUControls.SUMask
        Me.lblCategoria = New SUControls.SULabel
        Me.cbocdSituacao = New SUControls.SUComboBox
        Me.cbostCalendario = New SUControls.SUComboBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Label3 = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        Me.fraVerba_003.SuspendLayout()
        CType(Me.mskcdVerba_003, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraVerba_002.SuspendLayout()
        CType(Me.mskcdVerba_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraVerba_001.SuspendLayout()
        CType(Me.mskcdVerba_002, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraVerba_000.SuspendLayout()
        CType(Me.mskcdVerba_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkinContaFevAte30
        '
        Me.chkinContaFevAte30.BackColor = System.Drawing.SystemColors.Control
        Me.chkinContaFevAte30.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinContaFevAte30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinContaFevAte30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinContaFevAte30.Location = New System.Drawing.Point(18, 297)
        Me.chkinContaFevAte30.Name = "chkinContaFevAte30"
        Me.chkinContaFevAte30.Size = New System.Drawing.Size(465, 18)
        Me.chkinContaFevAte30.TabIndex = 7
        Me.chkinContaFevAte30.Text = " Para Escalas com opção de ajuste (Mês Fevereiro p/ 30 dias), contar &Dias Situaç" & _
            "ão até 30:"
        Me.chkinContaFevAte30.UseVisualStyleBackColor = False
        Me.chkinContaFevAte30.Visible = False
        '
        'chkinContaAte31
        '
        Me.chkinContaAte31.BackColor = System.Drawing.SystemColors.Control
        Me.chkinContaAte31.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinContaAte31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinContaAte31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinContaAte31.Location = New System.Drawing.Point(18, 277)
        Me.chkinContaAte31.Name = "chkinContaAte31"
        Me.chkinContaAte31.Size = New System.Drawing.Size(465, 18)
        Me.chkinContaAte31.TabIndex = 6
        Me.chkinContaAte31.Text = " &Para Escalas com opção de ajuste (Mês 31 p/ 30 dias), contar Dias Situação até " & _
            "31:"
        Me.chkinContaAte31.UseVisualStyleBackColor = False
        Me.chkinContaAte31.Visible = False
        '
        'fraVerba_003
        '
        Me.fraVerba_003.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerba_003.Controls.Add(Me.mskcdVerba_003)
        Me.fraVerba_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerba_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerba_003.Location = New System.Drawing.Point(6, 229)
        Me.fraVerba_003.Name = "fraVerba_003"
        Me.fraVerba_003.Size = New System.Drawing.Size(497, 41)
        Me.fraVerba_003.TabIndex = 5
        Me.fraVerba_003.TabStop = False
        Me.fraVerba_003.Text = "Horas Excedentes Noturnas"
        '
        'mskcdVerba_003
        '
        Me.mskcdVerba_003.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerba_003.Caption = "Verba:"
        Me.mskcdVerba_003.ConsiderNullAsZero = False
        Me.mskcdVerba_003.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdVerba_003.DescriptionLength = 34
        Me.mskcdVerba_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba_003.HelpButton = True
        Me.mskcdVerba_003.KeyPreview = True
        Me.mskcdVerba_003.Location = New System.Drawing.Point(14, 16)
        Me.mskcdVerba_003.Mask = "###0"
        Me.mskcdVerba_003.Name = "mskcdVerba_003"
        Me.mskcdVerba_003.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdVerba_003.Size = New System.Drawing.Size(475, 20)
        Me.mskcdVerba_003.TabIndex = 5
        '
        'fraVerba_002
        '
        Me.fraVerba_002.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerba_002.Controls.Add(Me.mskcdVerba_001)
        Me.fraVerba_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerba_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerba_002.Location = New System.Drawing.Point(6, 138)
        Me.fraVerba_002.Name = "fraVerba_002"
        Me.fraVerba_002.Size = New System.Drawing.Size(497, 41)
        Me.fraVerba_002.TabIndex = 3
        Me.fraVerba_002.TabStop = False
        Me.fraVerba_002.Text = "Horas Adicionais Noturnas"
        '
        'mskcdVerba_001
        '
        Me.mskcdVerba_001.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerba_001.Caption = "Verba:"
        Me.mskcdVerba_001.ConsiderNullAsZero = False
        Me.mskcdVerba_001.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdVerba_001.DescriptionLength = 34
        Me.mskcdVerba_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba_001.HelpButton = True
        Me.mskcdVerba_001.KeyPreview = True
        Me.mskcdVerba_001.Location = New System.Drawing.Point(14, 16)
        Me.mskcdVerba_001.Mask = "###0"
        Me.mskcdVerba_001.Name = "mskcdVerba_001"
        Me.mskcdVerba_001.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdVerba_001.Size = New System.Drawing.Size(475, 20)
        Me.mskcdVerba_001.TabIndex = 3
        '
        'fraVerba_001
        '
        Me.fraVerba_001.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerba_001.Controls.Add(Me.mskcdVerba_002)
        Me.fraVerba_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerba_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerba_001.Location = New System.Drawing.Point(6, 183)
        Me.fraVerba_001.Name = "fraVerba_001"
        Me.fraVerba_001.Size = New System.Drawing.Size(497, 41)
        Me.fraVerba_001.TabIndex = 4
        Me.fraVerba_001.TabStop = False
        Me.fraVerba_001.Text = "Horas Excedentes Diurnas"
        '
        'mskcdVerba_002
        '
        Me.mskcdVerba_002.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerba_002.Caption = "Verba:"
        Me.mskcdVerba_002.ConsiderNullAsZero = False
        Me.mskcdVerba_002.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdVerba_002.DescriptionLength = 34
        Me.mskcdVerba_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba_002.HelpButton = True
        Me.mskcdVerba_002.KeyPreview = True
        Me.mskcdVerba_002.Location = New System.Drawing.Point(14, 18)
        Me.mskcdVerba_002.Mask = "###0"
        Me.mskcdVerba_002.Name = "mskcdVerba_002"
        Me.mskcdVerba_002.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdVerba_002.Size = New System.Drawing.Size(475, 20)
        Me.mskcdVerba_002.TabIndex = 4
        '
        'fraVerba_000
        '
        Me.fraVerba_000.BackColor = System.Drawing.SystemColors.Control
        Me.fraVerba_000.Controls.Add(Me.mskcdVerba_000)
        Me.fraVerba_000.Controls.Add(Me.lblCategoria)
        Me.fraVerba_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVerba_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVerba_000.Location = New System.Drawing.Point(6, 92)
        Me.fraVerba_000.Name = "fraVerba_000"
        Me.fraVerba_000.Size = New System.Drawing.Size(497, 41)
        Me.fraVerba_000.TabIndex = 2
        Me.fraVerba_000.TabStop = False
        Me.fraVerba_000.Text = "Horas Trabalhadas"
        '
        'mskcdVerba_000
        '
        Me.mskcdVerba_000.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerba_000.Caption = "Verba:"
        Me.mskcdVerba_000.ConsiderNullAsZero = False
        Me.mskcdVerba_000.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdVerba_000.DescriptionLength = 34
        Me.mskcdVerba_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba_000.HelpButton = True
        Me.mskcdVerba_000.KeyPreview = True
        Me.mskcdVerba_000.Location = New System.Drawing.Point(14, 16)
        Me.mskcdVerba_000.Mask = "###0"
        Me.mskcdVerba_000.Name = "mskcdVerba_000"
        Me.mskcdVerba_000.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdVerba_000.Size = New System.Drawing.Size(475, 20)
        Me.mskcdVerba_000.TabIndex = 2
        '
        'lblCategoria
        '
        Me.lblCategoria.BackColor = System.Drawing.SystemColors.Control
        Me.lblCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategoria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCategoria.Location = New System.Drawing.Point(380, 20)
        Me.lblCategoria.Name = "lblCategoria"
        Me.lblCategoria.Size = New System.Drawing.Size(111, 13)
        Me.lblCategoria.TabIndex = 13
        Me.lblCategoria.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbocdSituacao
        '
        Me.cbocdSituacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbocdSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbocdSituacao.Location = New System.Drawing.Point(99, 38)
        Me.cbocdSituacao.Name = "cbocdSituacao"
        Me.cbocdSituacao.Size = New System.Drawing.Size(267, 21)
        Me.cbocdSituacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbocdSituacao.TabIndex = 1
        Me.cbocdSituacao.Visible = False
        '
        'cbostCalendario
        '
        Me.cbostCalendario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbostCalendario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbostCalendario.Location = New System.Drawing.Point(99, 59)
        Me.cbostCalendario.Name = "cbostCalendario"
        Me.cbostCalendario.Size = New System.Drawing.Size(267, 21)
        Me.cbostCalendario.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbostCalendario.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbgrid_smbtbtGrava.AccessKey = "G"
        sbbgrid_smbtbtGrava.Default = True
        sbbgrid_smbtbtGrava.Enabled = False
        sbbgrid_smbtbtGrava.Text = "Grava"
        sbbgrid_sbbtbtExclui.AccessKey = "E"
        sbbgrid_sbbtbtExclui.CausesValidation = False
        sbbgrid_sbbtbtExclui.Default = True
        sbbgrid_sbbtbtExclui.Enabled = False
        sbbgrid_sbbtbtExclui.Text = "Exclui"
        sbbgrid_sbbtbtImprime.AccessKey = "I"
        sbbgrid_sbbtbtImprime.CausesValidation = False
        sbbgrid_sbbtbtImprime.Default = True
        sbbgrid_sbbtbtImprime.Text = "Imprime"
        sbbgrid_sbbtbtLimpar.AccessKey = "L"
        sbbgrid_sbbtbtLimpar.CausesValidation = False
        sbbgrid_sbbtbtLimpar.Default = True
        sbbgrid_sbbtbtLimpar.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbgrid_smbtbtGrava)
        Me.sbbButtonBar.Buttons.Add(sbbgrid_sbbtbtExclui)
        Me.sbbButtonBar.Buttons.Add(sbbgrid_sbbtbtImprime)
        Me.sbbButtonBar.Buttons.Add(sbbgrid_sbbtbtLimpar)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(507, 39)
        Me.sbbButtonBar.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Cod. Situação:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label3.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(36, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Situação:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmInstalacaoCalendario
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(507, 318)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkinContaFevAte30)
        Me.Controls.Add(Me.chkinContaAte31)
        Me.Controls.Add(Me.fraVerba_003)
        Me.Controls.Add(Me.fraVerba_002)
        Me.Controls.Add(Me.fraVerba_001)
        Me.Controls.Add(Me.fraVerba_000)
        Me.Controls.Add(Me.cbocdSituacao)
        Me.Controls.Add(Me.cbostCalendario)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 99371
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(240, 418)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmInstalacaoCalendario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas Calendário"
        Me.fraVerba_003.ResumeLayout(False)
        CType(Me.mskcdVerba_003, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraVerba_002.ResumeLayout(False)
        CType(Me.mskcdVerba_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraVerba_001.ResumeLayout(False)
        CType(Me.mskcdVerba_002, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraVerba_000.ResumeLayout(False)
        CType(Me.mskcdVerba_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkinContaFevAte30 As SUControls.SUCheckBox
    Public WithEvents chkinContaAte31 As SUControls.SUCheckBox
    Public WithEvents fraVerba_003 As SUControls.SUFrame
    Public WithEvents mskcdVerba_003 As SUControls.SUMask
    Public WithEvents fraVerba_002 As SUControls.SUFrame
    Public WithEvents mskcdVerba_001 As SUControls.SUMask
    Public WithEvents fraVerba_001 As SUControls.SUFrame
    Public WithEvents mskcdVerba_002 As SUControls.SUMask
    Public WithEvents fraVerba_000 As SUControls.SUFrame
    Public WithEvents mskcdVerba_000 As SUControls.SUMask
    Public WithEvents lblCategoria As SUControls.SULabel
    Public WithEvents cbocdSituacao As SUControls.SUComboBox
    Public WithEvents cbostCalendario As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class

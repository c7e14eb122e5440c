<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDependentesIRFF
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
    Friend WithEvents trgDependentes As SUControls.SUGrid
    Friend WithEvents mskSqContrato As SUControls.SUMask
    Friend WithEvents txtNmFuncionario As SUControls.SUMask
    Friend WithEvents txtCdMatricula As SUControls.SUMask

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SUGRIDLAYOUT2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGRIDCOLUMN2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGRIDCOLUMN3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGRIDCOLUMN4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUBUTTONBARBUTTON4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUBUTTONBARBUTTON5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.trgDependentes = New SUControls.SUGrid
        Me.mskSqContrato = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblDtRescisao_003 = New SUControls.SULabel
        Me.LabelMatricula_002 = New SUControls.SULabel
        Me.lblDtAdmissao_001 = New SUControls.SULabel
        Me.lblDtAdmissao_000 = New SUControls.SULabel
        Me.lblDtAdmissao_002 = New SUControls.SULabel
        Me.LabelMatricula_001 = New SUControls.SULabel
        Me.LabelMatricula_000 = New SUControls.SULabel
        Me.LabelPessoa_053 = New SUControls.SULabel
        CType(Me.trgDependentes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgDependentes
        '
        Me.trgDependentes.AutoRedraw = True
        Me.trgDependentes.Editable = True
        Me.trgDependentes.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDependentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDependentes.KeyPreview = True
        SUGRIDCOLUMN2.Header = "Mês/Ano"
        SUGRIDCOLUMN2.Length = 0
        SUGRIDCOLUMN2.Scrollbar = SUControls.SUGridScrollBar.sugsbNone
        SUGRIDCOLUMN2.VListStyle = 0
        SUGRIDCOLUMN2.Width = 20
        SUGRIDCOLUMN2.ZeroIsValid = False
        SUGRIDCOLUMN3.DataType = SUControls.SUGridColumnDataType.sucInteger
        SUGRIDCOLUMN3.Editable = True
        SUGRIDCOLUMN3.Header = "Nro Dependentes"
        SUGRIDCOLUMN3.Length = 0
        SUGRIDCOLUMN3.Mask = "###"
        SUGRIDCOLUMN3.Scrollbar = SUControls.SUGridScrollBar.sugsbNone
        SUGRIDCOLUMN3.VListStyle = 0
        SUGRIDCOLUMN3.Width = 24
        SUGRIDCOLUMN3.ZeroIsValid = False
        SUGRIDCOLUMN4.DataType = SUControls.SUGridColumnDataType.sucInteger
        SUGRIDCOLUMN4.Header = "Valor (Verba 1158 Ficha)"
        SUGRIDCOLUMN4.Length = 0
        SUGRIDCOLUMN4.Mask = "##############################"
        SUGRIDCOLUMN4.Scrollbar = SUControls.SUGridScrollBar.sugsbNone
        SUGRIDCOLUMN4.VListStyle = 0
        SUGRIDCOLUMN4.Width = 5
        SUGRIDCOLUMN4.ZeroIsValid = False
        SUGRIDLAYOUT2.Columns.Add(SUGRIDCOLUMN2)
        SUGRIDLAYOUT2.Columns.Add(SUGRIDCOLUMN3)
        SUGRIDLAYOUT2.Columns.Add(SUGRIDCOLUMN4)
        Me.trgDependentes.Layouts.Add(SUGRIDLAYOUT2)
        Me.trgDependentes.LineInsertType = SUControls.SUGridLineInsertType.sulitEnd__Editing
        Me.trgDependentes.Location = New System.Drawing.Point(38, 129)
        Me.trgDependentes.Name = "trgDependentes"
        Me.trgDependentes.RemoveEmptyRowOnExit = True
        Me.trgDependentes.Size = New System.Drawing.Size(465, 196)
        Me.trgDependentes.TabIndex = 3
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.sudInteger
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(220, 71)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.susmskNone
        Me.mskSqContrato.Size = New System.Drawing.Size(76, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(115, 47)
        Me.txtNmFuncionario.MaxLength = 30
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(411, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(115, 71)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(83, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUBUTTONBARBUTTON4.AccessKey = "G"
        SUBUTTONBARBUTTON4.Default = True
        SUBUTTONBARBUTTON4.Enabled = False
        SUBUTTONBARBUTTON4.Text = "Grava"
        SUBUTTONBARBUTTON5.AccessKey = "L"
        SUBUTTONBARBUTTON5.CausesValidation = False
        SUBUTTONBARBUTTON5.Default = True
        SUBUTTONBARBUTTON5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUBUTTONBARBUTTON4)
        Me.sbbButtonBar.Buttons.Add(SUBUTTONBARBUTTON5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(615, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'lblDtRescisao_003
        '
        Me.lblDtRescisao_003.AutoSize = True
        Me.lblDtRescisao_003.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtRescisao_003.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.lblDtRescisao_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtRescisao_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtRescisao_003.Location = New System.Drawing.Point(325, 98)
        Me.lblDtRescisao_003.Name = "lblDtRescisao_003"
        Me.lblDtRescisao_003.Size = New System.Drawing.Size(0, 13)
        Me.lblDtRescisao_003.TabIndex = 6
        '
        'LabelMatricula_002
        '
        Me.LabelMatricula_002.AutoSize = True
        Me.LabelMatricula_002.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula_002.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.LabelMatricula_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula_002.Location = New System.Drawing.Point(268, 99)
        Me.LabelMatricula_002.Name = "LabelMatricula_002"
        Me.LabelMatricula_002.Size = New System.Drawing.Size(54, 13)
        Me.LabelMatricula_002.TabIndex = 7
        Me.LabelMatricula_002.Text = "Rescisão:"
        Me.LabelMatricula_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDtAdmissao_001
        '
        Me.lblDtAdmissao_001.AutoSize = True
        Me.lblDtAdmissao_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtAdmissao_001.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.lblDtAdmissao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtAdmissao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtAdmissao_001.Location = New System.Drawing.Point(72, 11)
        Me.lblDtAdmissao_001.Name = "lblDtAdmissao_001"
        Me.lblDtAdmissao_001.Size = New System.Drawing.Size(0, 13)
        Me.lblDtAdmissao_001.TabIndex = 8
        Me.lblDtAdmissao_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDtAdmissao_000
        '
        Me.lblDtAdmissao_000.AutoSize = True
        Me.lblDtAdmissao_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtAdmissao_000.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.lblDtAdmissao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtAdmissao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtAdmissao_000.Location = New System.Drawing.Point(72, 11)
        Me.lblDtAdmissao_000.Name = "lblDtAdmissao_000"
        Me.lblDtAdmissao_000.Size = New System.Drawing.Size(0, 13)
        Me.lblDtAdmissao_000.TabIndex = 10
        Me.lblDtAdmissao_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDtAdmissao_002
        '
        Me.lblDtAdmissao_002.AutoSize = True
        Me.lblDtAdmissao_002.BackColor = System.Drawing.SystemColors.Control
        Me.lblDtAdmissao_002.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.lblDtAdmissao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDtAdmissao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDtAdmissao_002.Location = New System.Drawing.Point(116, 99)
        Me.lblDtAdmissao_002.Name = "lblDtAdmissao_002"
        Me.lblDtAdmissao_002.Size = New System.Drawing.Size(0, 13)
        Me.lblDtAdmissao_002.TabIndex = 14
        '
        'LabelMatricula_001
        '
        Me.LabelMatricula_001.AutoSize = True
        Me.LabelMatricula_001.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula_001.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.LabelMatricula_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula_001.Location = New System.Drawing.Point(46, 99)
        Me.LabelMatricula_001.Name = "LabelMatricula_001"
        Me.LabelMatricula_001.Size = New System.Drawing.Size(55, 13)
        Me.LabelMatricula_001.TabIndex = 19
        Me.LabelMatricula_001.Text = "Admissão:"
        Me.LabelMatricula_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelMatricula_000
        '
        Me.LabelMatricula_000.AutoSize = True
        Me.LabelMatricula_000.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula_000.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.LabelMatricula_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula_000.Location = New System.Drawing.Point(59, 73)
        Me.LabelMatricula_000.Name = "LabelMatricula_000"
        Me.LabelMatricula_000.Size = New System.Drawing.Size(55, 13)
        Me.LabelMatricula_000.TabIndex = 9
        Me.LabelMatricula_000.Text = "Matrícula:"
        Me.LabelMatricula_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.vb6bsTransparent
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(69, 49)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(45, 13)
        Me.LabelPessoa_053.TabIndex = 13
        Me.LabelPessoa_053.Text = "Pessoa:"
        Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmDependentesIRFF
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(615, 343)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgDependentes)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.lblDtRescisao_003)
        Me.Controls.Add(Me.LabelMatricula_002)
        Me.Controls.Add(Me.lblDtAdmissao_001)
        Me.Controls.Add(Me.lblDtAdmissao_000)
        Me.Controls.Add(Me.lblDtAdmissao_002)
        Me.Controls.Add(Me.LabelMatricula_001)
        Me.Controls.Add(Me.LabelMatricula_000)
        Me.Controls.Add(Me.LabelPessoa_053)
        Me.HelpContextID = 797000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(264, 190)
        Me.MDIChild = True
        Me.Name = "frmDependentes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosU"
        Me.Text = "Dependentes IRRF"
        CType(Me.trgDependentes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents lblDtRescisao_003 As SUControls.SULabel
    Friend WithEvents LabelMatricula_002 As SUControls.SULabel
    Friend WithEvents lblDtAdmissao_001 As SUControls.SULabel
    Friend WithEvents lblDtAdmissao_000 As SUControls.SULabel
    Friend WithEvents lblDtAdmissao_002 As SUControls.SULabel
    Friend WithEvents LabelMatricula_001 As SUControls.SULabel
    Friend WithEvents LabelMatricula_000 As SUControls.SULabel
    Friend WithEvents LabelPessoa_053 As SUControls.SULabel
End Class

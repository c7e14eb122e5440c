<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelacaoINSS
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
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
        Me.components = New System.ComponentModel.Container()
        Dim Button_1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim Button_2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame1 = New SUControls.SUFrame
        Me.optPessoa = New SUControls.SUOptionButton
        Me.optMatricula = New SUControls.SUOptionButton
        Me.optFundoPrev = New SUControls.SUOptionButton
        Me.optInss = New SUControls.SUOptionButton
        Me.mskSqContrato = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.msknrMeses = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskDtDe = New SUControls.SUMask
        Me.txtAtoLegal = New SUControls.SUMask
        Me.MskDtAte = New SUControls.SUMask
        Me.Frame1.SuspendLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrMeses, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAtoLegal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optPessoa)
        Me.Frame1.Controls.Add(Me.optMatricula)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(128, 132)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(245, 27)
        Me.Frame1.TabIndex = 5
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Valores por:"
        '
        'optPessoa
        '
        Me.optPessoa.BackColor = System.Drawing.SystemColors.Control
        Me.optPessoa.Checked = True
        Me.optPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPessoa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPessoa.Location = New System.Drawing.Point(82, 8)
        Me.optPessoa.Name = "optPessoa"
        Me.optPessoa.Size = New System.Drawing.Size(77, 18)
        Me.optPessoa.TabIndex = 5
        Me.optPessoa.TabStop = True
        Me.optPessoa.Text = "&Pessoa"
        Me.optPessoa.UseVisualStyleBackColor = False
        '
        'optMatricula
        '
        Me.optMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.optMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMatricula.Location = New System.Drawing.Point(165, 8)
        Me.optMatricula.Name = "optMatricula"
        Me.optMatricula.Size = New System.Drawing.Size(91, 18)
        Me.optMatricula.TabIndex = 6
        Me.optMatricula.Text = "&Matrícula"
        Me.optMatricula.UseVisualStyleBackColor = False
        '
        'optFundoPrev
        '
        Me.optFundoPrev.BackColor = System.Drawing.SystemColors.Control
        Me.optFundoPrev.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFundoPrev.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFundoPrev.Location = New System.Drawing.Point(228, 46)
        Me.optFundoPrev.Name = "optFundoPrev"
        Me.optFundoPrev.Size = New System.Drawing.Size(171, 18)
        Me.optFundoPrev.TabIndex = 1
        Me.optFundoPrev.TabStop = True
        Me.optFundoPrev.Text = "F&undo de Previdência"
        Me.optFundoPrev.UseVisualStyleBackColor = False
        '
        'optInss
        '
        Me.optInss.BackColor = System.Drawing.SystemColors.Control
        Me.optInss.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInss.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInss.Location = New System.Drawing.Point(130, 46)
        Me.optInss.Name = "optInss"
        Me.optInss.Size = New System.Drawing.Size(87, 18)
        Me.optInss.TabIndex = 0
        Me.optInss.TabStop = True
        Me.optInss.Text = "I&NSS"
        Me.optInss.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.suRightAlign
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(217, 102)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskSqContrato.Size = New System.Drawing.Size(77, 20)
        Me.mskSqContrato.TabIndex = 4
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(80, 74)
        Me.txtNmFuncionario.MaxLength = 30
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(447, 20)
        Me.txtNmFuncionario.TabIndex = 2
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(72, 102)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 3
        '
        'msknrMeses
        '
        Me.msknrMeses.Alignment = SUControls.SUMaskAlignment.suRightAlign
        Me.msknrMeses.Caption = "Meses de Contribuição:"
        Me.msknrMeses.ConsiderNullAsZero = False
        Me.msknrMeses.DataType = SUControls.SUMaskDataType.suInteger
        Me.msknrMeses.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrMeses.KeyPreview = True
        Me.msknrMeses.Location = New System.Drawing.Point(390, 168)
        Me.msknrMeses.Mask = "##0"
        Me.msknrMeses.Name = "msknrMeses"
        Me.msknrMeses.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.msknrMeses.Size = New System.Drawing.Size(149, 20)
        Me.msknrMeses.TabIndex = 9
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        Button_1.AccessKey = "I"
        Button_1.Default = True
        Button_1.Text = "Imprime"
        Button_2.AccessKey = "L"
        Button_2.CausesValidation = False
        Button_2.Default = True
        Button_2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(Button_1)
        Me.sbbButtonBar.Buttons.Add(Button_2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(603, 39)
        Me.sbbButtonBar.TabIndex = 17
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.HelpButton = True
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(100, 168)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskDtDe.Size = New System.Drawing.Size(132, 20)
        Me.mskDtDe.TabIndex = 7
        Me.mskDtDe.Version = 1
        '
        'txtAtoLegal
        '
        Me.txtAtoLegal.Alignment = SUControls.SUMaskAlignment.suRightAlign
        Me.txtAtoLegal.Caption = "Código do Texto Legal:"
        Me.txtAtoLegal.ConsiderNullAsZero = False
        Me.txtAtoLegal.DataType = SUControls.SUMaskDataType.suInteger
        Me.txtAtoLegal.DescriptionLength = 32
        Me.txtAtoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAtoLegal.HelpButton = True
        Me.txtAtoLegal.KeyPreview = True
        Me.txtAtoLegal.Location = New System.Drawing.Point(10, 200)
        Me.txtAtoLegal.Mask = "#0"
        Me.txtAtoLegal.Name = "txtAtoLegal"
        Me.txtAtoLegal.Size = New System.Drawing.Size(525, 20)
        Me.txtAtoLegal.TabIndex = 10
        '
        'MskDtAte
        '
        Me.MskDtAte.Caption = "Até:"
        Me.MskDtAte.ConsiderNullAsZero = False
        Me.MskDtAte.DataType = SUControls.SUMaskDataType.suDate
        Me.MskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtAte.HelpButton = True
        Me.MskDtAte.KeyPreview = True
        Me.MskDtAte.Location = New System.Drawing.Point(248, 168)
        Me.MskDtAte.Mask = "DD/MM/YYYY"
        Me.MskDtAte.Name = "MskDtAte"
        Me.MskDtAte.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.MskDtAte.Size = New System.Drawing.Size(130, 20)
        Me.MskDtAte.TabIndex = 8
        Me.MskDtAte.Version = 1
        '
        'frmRelacaoINSS
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(603, 226)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.optFundoPrev)
        Me.Controls.Add(Me.optInss)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.msknrMeses)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.txtAtoLegal)
        Me.Controls.Add(Me.MskDtAte)
        Me.HelpContextID = 152500
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(133, 244)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelacaoINSS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relação dos Salários de Contribuição"
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrMeses, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAtoLegal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents optPessoa As SUControls.SUOptionButton
    Public WithEvents optMatricula As SUControls.SUOptionButton
    Public WithEvents optFundoPrev As SUControls.SUOptionButton
    Public WithEvents optInss As SUControls.SUOptionButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents msknrMeses As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents txtAtoLegal As SUControls.SUMask
    Public WithEvents MskDtAte As SUControls.SUMask
End Class

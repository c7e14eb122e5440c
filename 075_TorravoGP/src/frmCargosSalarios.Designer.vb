<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCargosSalarios
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Me.InitializeComponent()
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCargosSalarios))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraOpcoesImpTotal = New SUControls.SUFrame
        Me.chkImpTtCargo = New SUControls.SUCheckBox
        Me.chkImpTtFaixa = New SUControls.SUCheckBox
        Me.cboClassificacao = New SUControls.SUComboBox
        Me.mskdtReferencia = New SUControls.SUMask
        Me.fraIncluirEmpregados = New SUControls.SUFrame
        Me.optIncluirEmpregados1 = New SUControls.SUOptionButton
        Me.optIncluirEmpregados2 = New SUControls.SUOptionButton
        Me.optIncluirEmpregados0 = New SUControls.SUOptionButton
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblClassificação = New SUControls.SULabel
        Me.fraOpcoesImpTotal.SuspendLayout()
        CType(Me.mskdtReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraIncluirEmpregados.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraOpcoesImpTotal
        '
        Me.fraOpcoesImpTotal.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpcoesImpTotal.Controls.Add(Me.chkImpTtCargo)
        Me.fraOpcoesImpTotal.Controls.Add(Me.chkImpTtFaixa)
        Me.fraOpcoesImpTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpcoesImpTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpcoesImpTotal.Location = New System.Drawing.Point(200, 40)
        Me.fraOpcoesImpTotal.Name = "fraOpcoesImpTotal"
        Me.fraOpcoesImpTotal.Size = New System.Drawing.Size(181, 109)
        Me.fraOpcoesImpTotal.TabIndex = 5
        Me.fraOpcoesImpTotal.TabStop = False
        Me.fraOpcoesImpTotal.Text = "Opções de impressão"
        '
        'chkImpTtCargo
        '
        Me.chkImpTtCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkImpTtCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImpTtCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImpTtCargo.Location = New System.Drawing.Point(16, 51)
        Me.chkImpTtCargo.Name = "chkImpTtCargo"
        Me.chkImpTtCargo.Size = New System.Drawing.Size(163, 18)
        Me.chkImpTtCargo.TabIndex = 7
        Me.chkImpTtCargo.Text = "Imprimir total do &cargo"
        Me.chkImpTtCargo.UseVisualStyleBackColor = False
        '
        'chkImpTtFaixa
        '
        Me.chkImpTtFaixa.BackColor = System.Drawing.SystemColors.Control
        Me.chkImpTtFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImpTtFaixa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImpTtFaixa.Location = New System.Drawing.Point(16, 27)
        Me.chkImpTtFaixa.Name = "chkImpTtFaixa"
        Me.chkImpTtFaixa.Size = New System.Drawing.Size(163, 18)
        Me.chkImpTtFaixa.TabIndex = 6
        Me.chkImpTtFaixa.Text = "Imprimir total da &faixa"
        Me.chkImpTtFaixa.UseVisualStyleBackColor = False
        '
        'cboClassificacao
        '
        Me.cboClassificacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassificacao.Location = New System.Drawing.Point(224, 159)
        Me.cboClassificacao.Name = "cboClassificacao"
        Me.cboClassificacao.Size = New System.Drawing.Size(113, 21)
        Me.cboClassificacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboClassificacao.TabIndex = 9
        '
        'mskdtReferencia
        '
        Me.mskdtReferencia.Caption = "Referência:"
        Me.mskdtReferencia.ConsiderNullAsZero = False
        Me.mskdtReferencia.DataType = SUControls.SUMaskDataType.String
        Me.mskdtReferencia.Enabled = False
        Me.mskdtReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtReferencia.HelpContextID = 99126
        Me.mskdtReferencia.KeyPreview = True
        Me.mskdtReferencia.Location = New System.Drawing.Point(16, 159)
        Me.mskdtReferencia.Mask = "MM/YYYY"
        Me.mskdtReferencia.Name = "mskdtReferencia"
        Me.mskdtReferencia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtReferencia.Size = New System.Drawing.Size(129, 20)
        Me.mskdtReferencia.TabIndex = 8
        '
        'fraIncluirEmpregados
        '
        Me.fraIncluirEmpregados.BackColor = System.Drawing.SystemColors.Control
        Me.fraIncluirEmpregados.Controls.Add(Me.optIncluirEmpregados1)
        Me.fraIncluirEmpregados.Controls.Add(Me.optIncluirEmpregados2)
        Me.fraIncluirEmpregados.Controls.Add(Me.optIncluirEmpregados0)
        Me.fraIncluirEmpregados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraIncluirEmpregados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraIncluirEmpregados.Location = New System.Drawing.Point(12, 39)
        Me.fraIncluirEmpregados.Name = "fraIncluirEmpregados"
        Me.fraIncluirEmpregados.Size = New System.Drawing.Size(181, 109)
        Me.fraIncluirEmpregados.TabIndex = 1
        Me.fraIncluirEmpregados.TabStop = False
        Me.fraIncluirEmpregados.Text = "Incluir empregados"
        '
        'optIncluirEmpregados1
        '
        Me.optIncluirEmpregados1.BackColor = System.Drawing.SystemColors.Control
        Me.optIncluirEmpregados1.Checked = True
        Me.optIncluirEmpregados1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIncluirEmpregados1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIncluirEmpregados1.Location = New System.Drawing.Point(12, 27)
        Me.optIncluirEmpregados1.Name = "optIncluirEmpregados1"
        Me.optIncluirEmpregados1.Size = New System.Drawing.Size(151, 18)
        Me.optIncluirEmpregados1.TabIndex = 2
        Me.optIncluirEmpregados1.TabStop = True
        Me.optIncluirEmpregados1.Text = "Apenas &dentro de faixa"
        Me.optIncluirEmpregados1.UseVisualStyleBackColor = False
        '
        'optIncluirEmpregados2
        '
        Me.optIncluirEmpregados2.BackColor = System.Drawing.SystemColors.Control
        Me.optIncluirEmpregados2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIncluirEmpregados2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIncluirEmpregados2.Location = New System.Drawing.Point(12, 51)
        Me.optIncluirEmpregados2.Name = "optIncluirEmpregados2"
        Me.optIncluirEmpregados2.Size = New System.Drawing.Size(151, 18)
        Me.optIncluirEmpregados2.TabIndex = 3
        Me.optIncluirEmpregados2.Text = "Apenas f&ora de faixa"
        Me.optIncluirEmpregados2.UseVisualStyleBackColor = False
        '
        'optIncluirEmpregados0
        '
        Me.optIncluirEmpregados0.BackColor = System.Drawing.SystemColors.Control
        Me.optIncluirEmpregados0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIncluirEmpregados0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIncluirEmpregados0.Location = New System.Drawing.Point(12, 76)
        Me.optIncluirEmpregados0.Name = "optIncluirEmpregados0"
        Me.optIncluirEmpregados0.Size = New System.Drawing.Size(151, 18)
        Me.optIncluirEmpregados0.TabIndex = 4
        Me.optIncluirEmpregados0.Text = "&Todos"
        Me.optIncluirEmpregados0.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "S"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Seleciona"
        SuButtonBarButton2.AccessKey = "I"
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Imprime"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(392, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'lblClassificação
        '
        Me.lblClassificação.BackColor = System.Drawing.SystemColors.Control
        Me.lblClassificação.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClassificação.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClassificação.Location = New System.Drawing.Point(151, 162)
        Me.lblClassificação.Name = "lblClassificação"
        Me.lblClassificação.Size = New System.Drawing.Size(72, 17)
        Me.lblClassificação.TabIndex = 10
        Me.lblClassificação.Text = "Classificação:"
        '
        'frmCargosSalarios
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(392, 186)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraOpcoesImpTotal)
        Me.Controls.Add(Me.cboClassificacao)
        Me.Controls.Add(Me.mskdtReferencia)
        Me.Controls.Add(Me.fraIncluirEmpregados)
        Me.Controls.Add(Me.lblClassificação)
        Me.HelpContextID = 99125
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(333, 310)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCargosSalarios"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cargos e Salários"
        Me.fraOpcoesImpTotal.ResumeLayout(False)
        CType(Me.mskdtReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraIncluirEmpregados.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraOpcoesImpTotal As SUControls.SUFrame
    Public WithEvents chkImpTtCargo As SUControls.SUCheckBox
    Public WithEvents chkImpTtFaixa As SUControls.SUCheckBox
    Public WithEvents cboClassificacao As SUControls.SUComboBox
    Public WithEvents mskdtReferencia As SUControls.SUMask
    Public WithEvents fraIncluirEmpregados As SUControls.SUFrame
    Public WithEvents optIncluirEmpregados1 As SUControls.SUOptionButton
    Public WithEvents optIncluirEmpregados2 As SUControls.SUOptionButton
    Public WithEvents optIncluirEmpregados0 As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblClassificação As SUControls.SULabel
End Class

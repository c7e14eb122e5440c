<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTermoResponsabilidade
    Inherits frmBase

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.optTipoTermo0 = New SUControls.SUOptionButton()
        Me.mskcdTexto = New SUControls.SUMask()
        Me.optTipoTermo1 = New SUControls.SUOptionButton()
        Me.optTipoTermo2 = New SUControls.SUOptionButton()
        Me.mskcdTexto2 = New SUControls.SUMask()
        Me.chkSemDependente = New SUControls.SUCheckBox()
        Me.chkDepDataLimite = New SUControls.SUCheckBox()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTexto2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(515, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'optTipoTermo0
        '
        Me.optTipoTermo0.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoTermo0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoTermo0.Location = New System.Drawing.Point(12, 50)
        Me.optTipoTermo0.Name = "optTipoTermo0"
        Me.optTipoTermo0.Size = New System.Drawing.Size(300, 18)
        Me.optTipoTermo0.TabIndex = 0
        Me.optTipoTermo0.Text = "Termo de Responsabilidade - &Salário-Família"
        Me.optTipoTermo0.UseVisualStyleBackColor = False
        '
        'mskcdTexto
        '
        Me.mskcdTexto.Caption = "Texto:"
        Me.mskcdTexto.ConsiderNullAsZero = False
        Me.mskcdTexto.DataType = SUControls.SUMaskDataType.Byte
        Me.mskcdTexto.DescriptionLength = CType(22, Short)
        Me.mskcdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTexto.HelpButton = True
        Me.mskcdTexto.KeyPreview = True
        Me.mskcdTexto.Location = New System.Drawing.Point(30, 70)
        Me.mskcdTexto.Mask = "##0"
        Me.mskcdTexto.Name = "mskcdTexto"
        Me.mskcdTexto.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTexto.Size = New System.Drawing.Size(470, 20)
        Me.mskcdTexto.TabIndex = 1
        '
        'optTipoTermo1
        '
        Me.optTipoTermo1.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoTermo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoTermo1.Location = New System.Drawing.Point(12, 98)
        Me.optTipoTermo1.Name = "optTipoTermo1"
        Me.optTipoTermo1.Size = New System.Drawing.Size(300, 18)
        Me.optTipoTermo1.TabIndex = 2
        Me.optTipoTermo1.Text = "Termo de Responsabilidade - &Dependentes para o Imposto de Renda"
        Me.optTipoTermo1.UseVisualStyleBackColor = False
        '
        'optTipoTermo2
        '
        Me.optTipoTermo2.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoTermo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoTermo2.Location = New System.Drawing.Point(12, 120)
        Me.optTipoTermo2.Name = "optTipoTermo2"
        Me.optTipoTermo2.Size = New System.Drawing.Size(300, 18)
        Me.optTipoTermo2.TabIndex = 3
        Me.optTipoTermo2.Text = "Termo de Responsabilidade - &Abono-Família"
        Me.optTipoTermo2.UseVisualStyleBackColor = False
        '
        'mskcdTexto2
        '
        Me.mskcdTexto2.Caption = "Texto:"
        Me.mskcdTexto2.ConsiderNullAsZero = False
        Me.mskcdTexto2.DataType = SUControls.SUMaskDataType.Byte
        Me.mskcdTexto2.DescriptionLength = CType(22, Short)
        Me.mskcdTexto2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTexto2.HelpButton = True
        Me.mskcdTexto2.KeyPreview = True
        Me.mskcdTexto2.Location = New System.Drawing.Point(30, 140)
        Me.mskcdTexto2.Mask = "##0"
        Me.mskcdTexto2.Name = "mskcdTexto2"
        Me.mskcdTexto2.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTexto2.Size = New System.Drawing.Size(470, 20)
        Me.mskcdTexto2.TabIndex = 4
        '
        'chkSemDependente
        '
        Me.chkSemDependente.BackColor = System.Drawing.SystemColors.Control
        Me.chkSemDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSemDependente.Location = New System.Drawing.Point(12, 172)
        Me.chkSemDependente.Name = "chkSemDependente"
        Me.chkSemDependente.Size = New System.Drawing.Size(400, 18)
        Me.chkSemDependente.TabIndex = 5
        Me.chkSemDependente.Text = "Incluir &funcionários sem dependentes"
        Me.chkSemDependente.UseVisualStyleBackColor = False
        '
        'chkDepDataLimite
        '
        Me.chkDepDataLimite.BackColor = System.Drawing.SystemColors.Control
        Me.chkDepDataLimite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDepDataLimite.Location = New System.Drawing.Point(12, 192)
        Me.chkDepDataLimite.Name = "chkDepDataLimite"
        Me.chkDepDataLimite.Size = New System.Drawing.Size(400, 18)
        Me.chkDepDataLimite.TabIndex = 6
        Me.chkDepDataLimite.Text = "Incluir dependentes com data &limite vencida"
        Me.chkDepDataLimite.UseVisualStyleBackColor = False
        '
        'frmTermoResponsabilidade
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(515, 220)
        Me.Controls.Add(Me.optTipoTermo0)
        Me.Controls.Add(Me.mskcdTexto)
        Me.Controls.Add(Me.optTipoTermo1)
        Me.Controls.Add(Me.optTipoTermo2)
        Me.Controls.Add(Me.mskcdTexto2)
        Me.Controls.Add(Me.chkSemDependente)
        Me.Controls.Add(Me.chkDepDataLimite)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTermoResponsabilidade"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Termo de Responsabilidade"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTexto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTexto2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents optTipoTermo0 As SUControls.SUOptionButton
    Public WithEvents mskcdTexto As SUControls.SUMask
    Public WithEvents optTipoTermo1 As SUControls.SUOptionButton
    Public WithEvents optTipoTermo2 As SUControls.SUOptionButton
    Public WithEvents mskcdTexto2 As SUControls.SUMask
    Public WithEvents chkSemDependente As SUControls.SUCheckBox
    Public WithEvents chkDepDataLimite As SUControls.SUCheckBox
End Class

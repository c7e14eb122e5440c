<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSisprevParametrizacao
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

    Public Label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    Public WithEvents fraFormatoCampo As SUControls.SUFrame
    Public WithEvents mskcdNumeroNivel As SUControls.SUMask
    Public WithEvents lblNmNivel As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraFormatoCampo = New SUControls.SUFrame()
        Me.mskcdNumeroNivel = New SUControls.SUMask()
        Me.lblNmNivel = New SUControls.SULabel()
        Me.Label1_000 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraFormatoCampo.SuspendLayout()
        CType(Me.mskcdNumeroNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraFormatoCampo
        '
        Me.fraFormatoCampo.BackColor = System.Drawing.SystemColors.Control
        Me.fraFormatoCampo.Controls.Add(Me.mskcdNumeroNivel)
        Me.fraFormatoCampo.Controls.Add(Me.lblNmNivel)
        Me.fraFormatoCampo.Controls.Add(Me.Label1_000)
        Me.fraFormatoCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFormatoCampo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFormatoCampo.HelpContextID = 2
        Me.fraFormatoCampo.Location = New System.Drawing.Point(2, 45)
        Me.fraFormatoCampo.Name = "fraFormatoCampo"
        Me.fraFormatoCampo.Size = New System.Drawing.Size(553, 69)
        Me.fraFormatoCampo.TabIndex = 1
        Me.fraFormatoCampo.TabStop = False
        Me.fraFormatoCampo.Text = "Nível do Organograma Principal da Fonte Pagadora"
        '
        'mskcdNumeroNivel
        '
        Me.mskcdNumeroNivel.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskcdNumeroNivel.ConsiderNullAsZero = False
        Me.mskcdNumeroNivel.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdNumeroNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNumeroNivel.HelpButton = True
        Me.mskcdNumeroNivel.HelpContextID = 625001
        Me.mskcdNumeroNivel.KeyPreview = True
        Me.mskcdNumeroNivel.Location = New System.Drawing.Point(128, 28)
        Me.mskcdNumeroNivel.Mask = "##"
        Me.mskcdNumeroNivel.Name = "mskcdNumeroNivel"
        Me.mskcdNumeroNivel.Required = True
        Me.mskcdNumeroNivel.Scrollbars = SUControls.SUMaskScrollbars.Nenhum
        Me.mskcdNumeroNivel.Size = New System.Drawing.Size(46, 20)
        Me.mskcdNumeroNivel.TabIndex = 2
        '
        'lblNmNivel
        '
        Me.lblNmNivel.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmNivel.Location = New System.Drawing.Point(178, 30)
        Me.lblNmNivel.Name = "lblNmNivel"
        Me.lblNmNivel.Size = New System.Drawing.Size(277, 17)
        Me.lblNmNivel.TabIndex = 4
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(16, 30)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(106, 17)
        Me.Label1_000.TabIndex = 3
        Me.Label1_000.Text = "Número do Nível:"
        Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(561, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmSisprevParametrizacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(561, 119)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraFormatoCampo)
        Me.HelpContextID = 625000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(323, 362)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSisprevParametrizacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parâmetros de Geração"
        Me.fraFormatoCampo.ResumeLayout(False)
        CType(Me.mskcdNumeroNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

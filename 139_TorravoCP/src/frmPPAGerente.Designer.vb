<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPPAGerente
    Inherits SUControls.SUForm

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

    Public lblPrograma As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer. 
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdGerente = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDtPortaria = New SUControls.SUMask()
        Me.txtnrPortaria = New SUControls.SUTextBox()
        Me.txtnmGerente = New SUControls.SUTextBox()
        Me.Label = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.lblPrograma_000 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        CType(Me.mskcdGerente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPortaria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdGerente
        '
        Me.mskcdGerente.ConsiderNullAsZero = False
        Me.mskcdGerente.DataType = SUControls.SUMaskDataType.Empty
        Me.mskcdGerente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGerente.HelpButton = True
        Me.mskcdGerente.KeyPreview = True
        Me.mskcdGerente.Location = New System.Drawing.Point(96, 48)
        Me.mskcdGerente.Mask = "####"
        Me.mskcdGerente.Name = "mskcdGerente"
        Me.mskcdGerente.Size = New System.Drawing.Size(57, 20)
        Me.mskcdGerente.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton5.AccessKey = "G"
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Enabled = False
        SUButtonBarButton5.Text = "Grava"
        SUButtonBarButton6.AccessKey = "E"
        SUButtonBarButton6.CausesValidation = False
        SUButtonBarButton6.Default = True
        SUButtonBarButton6.Enabled = False
        SUButtonBarButton6.Text = "Exclui"
        SUButtonBarButton7.AccessKey = "L"
        SUButtonBarButton7.CausesValidation = False
        SUButtonBarButton7.Default = True
        SUButtonBarButton7.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(492, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'mskDtPortaria
        '
        Me.mskDtPortaria.ConsiderNullAsZero = False
        Me.mskDtPortaria.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtPortaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPortaria.HelpButton = True
        Me.mskDtPortaria.KeyPreview = True
        Me.mskDtPortaria.Location = New System.Drawing.Point(96, 96)
        Me.mskDtPortaria.Mask = "DD/MM/YYYY"
        Me.mskDtPortaria.Name = "mskDtPortaria"
        Me.mskDtPortaria.Size = New System.Drawing.Size(102, 20)
        Me.mskDtPortaria.TabIndex = 2
        Me.mskDtPortaria.Version = SUControls.SUMaskButton.Calendar
        '
        'txtnrPortaria
        '
        Me.txtnrPortaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrPortaria.Location = New System.Drawing.Point(96, 120)
        Me.txtnrPortaria.MaxLength = 40
        Me.txtnrPortaria.Name = "txtnrPortaria"
        Me.txtnrPortaria.Size = New System.Drawing.Size(201, 20)
        Me.txtnrPortaria.TabIndex = 3
        '
        'txtnmGerente
        '
        Me.txtnmGerente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmGerente.Location = New System.Drawing.Point(96, 72)
        Me.txtnmGerente.MaxLength = 40
        Me.txtnmGerente.Name = "txtnmGerente"
        Me.txtnmGerente.Size = New System.Drawing.Size(389, 20)
        Me.txtnmGerente.TabIndex = 1
        '
        'Label
        '
        Me.Label.BackColor = System.Drawing.SystemColors.Control
        Me.Label.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.Location = New System.Drawing.Point(6, 96)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(87, 17)
        Me.Label.TabIndex = 7
        Me.Label.Text = "Data da Portaria:"
        Me.Label.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(36, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Portaria:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPrograma_000
        '
        Me.lblPrograma_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrograma_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblPrograma_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrograma_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrograma_000.Location = New System.Drawing.Point(36, 48)
        Me.lblPrograma_000.Name = "lblPrograma_000"
        Me.lblPrograma_000.Size = New System.Drawing.Size(57, 13)
        Me.lblPrograma_000.TabIndex = 5
        Me.lblPrograma_000.Text = "Código:"
        Me.lblPrograma_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(36, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Nome:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmPPAGerente
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(492, 142)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdGerente)
        Me.Controls.Add(Me.mskDtPortaria)
        Me.Controls.Add(Me.txtnrPortaria)
        Me.Controls.Add(Me.txtnmGerente)
        Me.Controls.Add(Me.Label)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblPrograma_000)
        Me.Controls.Add(Me.Label2)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(516, 197)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPPAGerente"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gerente"
        CType(Me.mskcdGerente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPortaria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Public WithEvents mskcdGerente As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtPortaria As SUControls.SUMask
    Public WithEvents txtnrPortaria As SUControls.SUTextBox
    Public WithEvents txtnmGerente As SUControls.SUTextBox
    Public WithEvents Label As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblPrograma_000 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
End Class

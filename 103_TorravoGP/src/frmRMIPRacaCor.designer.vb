<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRMIPRacaCor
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
        Dim SbbButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDesRacaCor = New SUControls.SUMask()
        Me.mskCdRacaCor = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskDesRacaCor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdRacaCor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskDesRacaCor
        '
        Me.mskDesRacaCor.Caption = "Descrição:"
        Me.mskDesRacaCor.ConsiderNullAsZero = False
        Me.mskDesRacaCor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDesRacaCor.HelpContextID = 608002
        Me.mskDesRacaCor.KeyPreview = True
        Me.mskDesRacaCor.Location = New System.Drawing.Point(49, 86)
        Me.mskDesRacaCor.MaxLength = 50
        Me.mskDesRacaCor.Name = "mskDesRacaCor"
        Me.mskDesRacaCor.Size = New System.Drawing.Size(502, 20)
        Me.mskDesRacaCor.TabIndex = 1
        '
        'mskCdRacaCor
        '
        Me.mskCdRacaCor.Caption = "Código:"
        Me.mskCdRacaCor.ConsiderNullAsZero = False
        Me.mskCdRacaCor.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdRacaCor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdRacaCor.HelpButton = True
        Me.mskCdRacaCor.HelpContextID = 608001
        Me.mskCdRacaCor.KeyPreview = True
        Me.mskCdRacaCor.Location = New System.Drawing.Point(65, 56)
        Me.mskCdRacaCor.Mask = "0"
        Me.mskCdRacaCor.Name = "mskCdRacaCor"
        Me.mskCdRacaCor.Size = New System.Drawing.Size(109, 20)
        Me.mskCdRacaCor.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SbbButtonBarButton1.AccessKey = "G"
        SbbButtonBarButton1.Default = True
        SbbButtonBarButton1.Text = "Grava"
        SbbButtonBarButton2.AccessKey = "E"
        SbbButtonBarButton2.CausesValidation = False
        SbbButtonBarButton2.Default = True
        SbbButtonBarButton2.Text = "Exclui"
        SbbButtonBarButton3.AccessKey = "L"
        SbbButtonBarButton3.CausesValidation = False
        SbbButtonBarButton3.Default = True
        SbbButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(579, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmRMIPRacaCor
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(579, 132)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDesRacaCor)
        Me.Controls.Add(Me.mskCdRacaCor)
        Me.HelpContextID = 608000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(47, 37)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRMIPRacaCor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Raça/Cor"
        CType(Me.mskDesRacaCor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdRacaCor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskDesRacaCor As SUControls.SUMask
    Public WithEvents mskCdRacaCor As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmParamImpRelCadastro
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
    Public optValores As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer. 
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmParamImpRelCadastro))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraValores = New SUControls.SUFrame()
        Me.optValores_000 = New SUControls.SUOptionButton()
        Me.optValores_001 = New SUControls.SUOptionButton()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.fraValores.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(302, 39)
        Me.sbbButtonBar.TabIndex = 0
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = True
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton1.Visible = True
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = True
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Limpa"
        SuButtonBarButton2.Visible = True
        '
        'fraValores
        '
        Me.fraValores.BackColor = System.Drawing.SystemColors.Control
        Me.fraValores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraValores.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraValores.Location = New System.Drawing.Point(8, 40)
        Me.fraValores.Name = "fraValores"
        Me.fraValores.Size = New System.Drawing.Size(285, 49)
        Me.fraValores.TabIndex = 1
        Me.fraValores.Text = "Origem"
        '
        'optValores_000
        '
        Me.optValores_000.BackColor = System.Drawing.SystemColors.Control
        Me.optValores_000.Caption = "Somente &TCE"
        Me.optValores_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optValores_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optValores_000.Location = New System.Drawing.Point(52, 23)
        Me.optValores_000.Name = "optValores_000"
        Me.optValores_000.Size = New System.Drawing.Size(99, 18)
        Me.optValores_000.TabIndex = 3
        Me.optValores_000.TabStop = True
        Me.optValores_000.Value = True
        '
        'optValores_001
        '
        Me.optValores_001.BackColor = System.Drawing.SystemColors.Control
        Me.optValores_001.Caption = " &Todos"
        Me.optValores_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optValores_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optValores_001.Location = New System.Drawing.Point(168, 24)
        Me.optValores_001.Name = "optValores_001"
        Me.optValores_001.Size = New System.Drawing.Size(107, 18)
        Me.optValores_001.TabIndex = 2
        Me.optValores_001.TabStop = True
        '
        'FrmParamImpRelCadastro
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(302, 98)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 1)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "FrmParamImpRelCadastro"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpWindowsDefault
        Me.Text = "Parâmetros Impressão"
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraValores)
        Me.fraValores.Controls.Add(Me.optValores_000)
        Me.fraValores.Controls.Add(Me.optValores_001)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.fraValores.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraValores As SUControls.SUFrame
    Public WithEvents optValores_000 As SUControls.SUOptionButton
    Public WithEvents optValores_001 As SUControls.SUOptionButton
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnotacaoTecnica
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnotacaoTecnica))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskAnotacao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskAnotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskAnotacao
        '
        Me.mskAnotacao.ConsiderNullAsZero = False
        Me.mskAnotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAnotacao.Location = New System.Drawing.Point(8, 32)
        Me.mskAnotacao.MaxLength = 10000
        Me.mskAnotacao.MultiLine = True
        Me.mskAnotacao.Name = "mskAnotacao"
        Me.mskAnotacao.Size = New System.Drawing.Size(1201, 561)
        Me.mskAnotacao.TabIndex = 1
        Me.mskAnotacao.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1215, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmAnotacaoTecnica
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(1215, 597)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(32, 149)
        Me.MaxButton = False
        Me.Name = "frmAnotacaoTecnica"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Anotações Técnicas"
        Me.Controls.Add(Me.mskAnotacao)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskAnotacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskAnotacao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class

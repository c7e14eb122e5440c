<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstalacaoMovimento
    Inherits Torravo.GP.frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInstalacaoMovimento))
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkMovimentoDuplicado = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkMovimentoDuplicado
        '
        Me.chkMovimentoDuplicado.BackColor = System.Drawing.SystemColors.Control
        Me.chkMovimentoDuplicado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMovimentoDuplicado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMovimentoDuplicado.Location = New System.Drawing.Point(50, 70)
        Me.chkMovimentoDuplicado.Name = "chkMovimentoDuplicado"
        Me.chkMovimentoDuplicado.Size = New System.Drawing.Size(257, 18)
        Me.chkMovimentoDuplicado.TabIndex = 0
        Me.chkMovimentoDuplicado.Text = " &Critica Movimento Fixo e Variável Duplicado"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton10)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(380, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'SuButtonBarButton9
        '
        SuButtonBarButton9.AccessKey = "G"
        SuButtonBarButton9.CausesValidation = True
        SuButtonBarButton9.Default = True
        SuButtonBarButton9.Enabled = True
        SuButtonBarButton9.Name = "sbbButtonBar_B01"
        SuButtonBarButton9.SeparatorAfter = False
        SuButtonBarButton9.Tag = ""
        SuButtonBarButton9.Text = "Grava"
        SuButtonBarButton9.Visible = True
        '
        'SuButtonBarButton10
        '
        SuButtonBarButton10.AccessKey = "L"
        SuButtonBarButton10.CausesValidation = False
        SuButtonBarButton10.Default = True
        SuButtonBarButton10.Enabled = True
        SuButtonBarButton10.Name = "sbbButtonBar_B02"
        SuButtonBarButton10.SeparatorAfter = False
        SuButtonBarButton10.Tag = ""
        SuButtonBarButton10.Text = "Limpa"
        SuButtonBarButton10.Visible = True
        '
        'frmInstalacaoMovimento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(380, 134)
        Me.HelpContextID = 466000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(417, 198)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmInstalacaoMovimento"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Parametrização Movimento"
        Me.Controls.Add(Me.chkMovimentoDuplicado)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkMovimentoDuplicado As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
